namespace Autodesk.Gis.Map.Survey.ImportExport.Data
{
    /// <summary>
    /// Processor that a LandXML format hands its import or its export to.
    /// </summary>
    public interface ILandXmlIeProcessor
    {
    }
}
