namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Defines vertical attachment type.
    /// </summary>
    public enum AcMapToolbarAttachmentVertical
    {
        /// <summary>
        /// Don't attach to the geometric object vertically.
        /// </summary>
        None,


        /// <summary>
        /// Attach to the top part of the object vertically.
        /// </summary>
        Top,

        /// <summary>
        /// Attach to the middle part of the object vertically.
        /// </summary>
        Middle,

        /// <summary>
        /// Attach to the bottom part of the object.
        /// </summary>
        Bottom
    }
}
