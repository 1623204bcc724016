namespace Autodesk.Gis.Map.Shared.AsciiImport
{
    /// <summary>
    /// The parsing settings that an ASCII format holds for its import.
    /// </summary>
    public class ParserConfig
    {
    }
}
