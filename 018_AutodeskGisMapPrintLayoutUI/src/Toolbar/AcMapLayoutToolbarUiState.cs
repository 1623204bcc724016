namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Represents the Ui's state.
    /// </summary>
    public enum AcMapLayoutToolbarUiState
    {
        /// <summary>
        /// First member, so it is the default (0) of an unset value; Hidden is 1.
        /// </summary>
        Unknown,
        /// <summary>
        /// Ui is hidden.
        /// </summary>
        Hidden,
        /// <summary>
        /// Ui is visible.
        /// </summary>
        Visible,
        /// <summary>
        /// Translucent.
        /// </summary>
        SemiTransparent,
        /// <summary>
        /// Icon only.
        /// </summary>
        IconOnly
    }
}
