/*
 * Carries the arguments for exporting one layout across a re-queued command as one object whose
 * readonly fields are set once by the constructor and never change afterwards.
 */
namespace Autodesk.Civil.AeccExportToDwgDgn.Source
{
    /// <summary>
    /// What ExportCommand.ExportOneLayoutToDwg needs to export one layout, stashed in
    /// Utils.ExportOneLayoutInfo because the re-queued command cannot take arguments.
    /// </summary>
    public class ExportOneLayoutInfo
    {
        public readonly string _originalFileName;
        public readonly bool _isModelSpace;
        public readonly bool _isExportedToDgn;
        public readonly string _destDwgFile;
        public readonly string _handlingDocFileName;
        public readonly ExportSaveFormat _savedDwgFormat;

        /// <summary>
        /// Arguments are stored as given with no checks, so null or empty paths pass straight
        /// through to the export that reads them.
        /// </summary>
        public ExportOneLayoutInfo(string originalFileName, bool isModelSpace, bool isExportedToDgn, string destDwgFile, string handlingDocFileName, ExportSaveFormat savedDwgFormat)
        {
            _originalFileName = originalFileName;
            _isModelSpace = isModelSpace;
            _isExportedToDgn = isExportedToDgn;
            _destDwgFile = destDwgFile;
            _handlingDocFileName = handlingDocFileName;
            _savedDwgFormat = savedDwgFormat;
        }
    }
}
