using Autodesk.AutoCAD.ApplicationServices;

namespace Autodesk.Map.Catalog
{
    public partial class MetadataViewerUtils
    {
        /// <summary>
        /// Reports an error on the command line of the active drawing.
        /// </summary>
        /// <param name="message">The error text</param>
        public static void PushError(string message)
        {
            Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc != null)
                doc.Editor.WriteMessage("\n" + message + "\n");
        }
    }
}
