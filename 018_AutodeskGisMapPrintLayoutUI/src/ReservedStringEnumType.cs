namespace Autodesk.Gis.Map.PrintLayout.UI
{
    /// <summary>
    /// Reserved strings a legend table shows until the legend fills them; the title row reads "Title".
    /// </summary>
    public enum ReservedStringEnumType
    {
        Title = 0,
    }
}
