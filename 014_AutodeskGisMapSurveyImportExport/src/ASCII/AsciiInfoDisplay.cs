using System.ComponentModel;
using Autodesk.Gis.Map.Survey.ImportExport.LandXml;

namespace Autodesk.Gis.Map.Survey.ImportExport.ASCII
{
    /// <summary>
    /// Read-only view of an ASCII file for a property view: the file's format.
    /// </summary>
    internal class AsciiInfoDisplay
    {
        private string fileFormat;

        public AsciiInfoDisplay(string fileFormat)
        {
            this.fileFormat = fileFormat;
        }

        [GlobalizedDescription("FileFormatInfoPanel")]
        [Category("ASCII")]
        public string FileFormat
        {
            get { return fileFormat; }
        }
    }
}
