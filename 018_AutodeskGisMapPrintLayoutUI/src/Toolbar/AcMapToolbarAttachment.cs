/*
 * Describes where a toolbar attaches to its target: a horizontal and a vertical anchor plus pixel
 * offsets. Ready-made values cover the four corners and the centre, each using the default
 * offsets.
 */
using System;
using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Represents the anchor and offset parameters for toolbar attachment
    /// </summary>
    public struct AcMapToolbarAttachment
    {
        /// <summary>
        /// Default offsets of 15 in each direction, used by the two-argument constructor.
        /// </summary>
        private const Int32 DefaultOffsetX = 15;
        private const Int32 DefaulOffsetY = 15;

        public AcMapToolbarAttachment(AcMapToolbarAttachmentHorizontal horizontal, AcMapToolbarAttachmentVertical vertical) : this(horizontal, vertical, DefaultOffsetX, DefaulOffsetY)
        {
            
        }

        /// <summary>
        /// The call to this() zero-initializes the struct's auto-property backing fields, which C#
        /// requires before those properties are assigned in a struct constructor.
        /// </summary>
        public AcMapToolbarAttachment(AcMapToolbarAttachmentHorizontal horizontal, AcMapToolbarAttachmentVertical vertical, Int32 offsetX, Int32 offsetY) : this()
        {
            Vertical = vertical;
            Horizontal = horizontal;
            OffsetX = offsetX;
            OffsetY = offsetY;
        }

        public AcMapToolbarAttachmentVertical Vertical { get; set; }
        public AcMapToolbarAttachmentHorizontal Horizontal { get; set; }
        public Int32 OffsetX { get; set; }
        public Int32 OffsetY { get; set; }
        
        /// <summary>
        /// Each preset uses the default offsets. For example, RightBottom anchors at the right and
        /// bottom with offsets of 15 and 15.
        /// </summary>
        public static readonly AcMapToolbarAttachment LeftTop = new AcMapToolbarAttachment(AcMapToolbarAttachmentHorizontal.Left, AcMapToolbarAttachmentVertical.Top);
        public static readonly AcMapToolbarAttachment RightTop = new AcMapToolbarAttachment(AcMapToolbarAttachmentHorizontal.Right, AcMapToolbarAttachmentVertical.Top);
        public static readonly AcMapToolbarAttachment Center = new AcMapToolbarAttachment(AcMapToolbarAttachmentHorizontal.Center, AcMapToolbarAttachmentVertical.Middle);
        public static readonly AcMapToolbarAttachment LeftBottom = new AcMapToolbarAttachment(AcMapToolbarAttachmentHorizontal.Left, AcMapToolbarAttachmentVertical.Bottom);
        public static readonly AcMapToolbarAttachment RightBottom = new AcMapToolbarAttachment(AcMapToolbarAttachmentHorizontal.Right, AcMapToolbarAttachmentVertical.Bottom);

    }
}
