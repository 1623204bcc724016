namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Attachment could be in horizontal direction.
    /// </summary>
    public enum AcMapToolbarAttachmentHorizontal
    {
        /// <summary>
        /// No attachment.
        /// </summary>
        None,

        /// <summary>
        /// To the left part of the geometric object.
        /// </summary>
        Left,

        /// <summary>
        /// To the center of the geometric object.
        /// </summary>
        Center,

        /// <summary>
        /// To the right of the geometric object.
        /// </summary>
        Right
    }
}
