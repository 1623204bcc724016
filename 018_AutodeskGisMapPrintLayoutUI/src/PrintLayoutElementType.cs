namespace Autodesk.Gis.Map.PrintLayout.UI
{
    /// <summary>
    /// A list of available Type for PrintLayoutElement.
    /// </summary>
    public enum PrintLayoutElementType
    {
        /// <summary>
        /// Explicit values; Unknown is 0, the default of an unset field.
        /// </summary>
        Unknown = 0,
        MapViewport = 1,
        NorthArrow = 2,
        ScaleBar = 3,
        Legend = 4,
    }
}
