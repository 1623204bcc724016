namespace Autodesk.Civil.AeccExportToDwgDgn.Source
{
    /// <summary>
    /// The drawing format an exported file is saved in (the DwgFileFormat setting). The values are
    /// those of ViewModelEnum.DwgVersion, since ExportCommand casts one to the other.
    /// </summary>
    public enum ExportSaveFormat
    {
        FormatCurrent = 0,
        FormatR2013 = 11,
        FormatR2010 = 1,
        FormatR2007 = 2,
        FormatR2004 = 3,
        FormatR2000 = 4,
    }
}
