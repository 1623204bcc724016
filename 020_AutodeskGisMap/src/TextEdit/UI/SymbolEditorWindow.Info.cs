using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.ObjectModels.SymbolDefinition;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    public partial class SymbolEditorWindow
    {
        /// <summary>
        /// Shows the chosen symbol's description and takes its scaling flags; the block to edit is
        /// the drawing's block of the symbol's name, when there is one.
        /// </summary>
        private void ShowSymbolInfo()
        {
            string uri = SymbolUri;
            if (uri == null)
            {
                return;
            }
            var rsc = (AcMapResourceService)AcMapServiceFactory.GetService(MgServiceType.ResourceService);
            var symbol = new SimpleSymbolDefinition(rsc.GetResourceContent(new MgResourceIdentifier(uri)).ToString());
            descriptionTextBox.Text = symbol.Description;
            _isLineWeightScalable = symbol.IsLineWeightScalable;
            _isTextHeightScalable = symbol.IsTextHeightScalable;
            var db = HostApplicationServices.WorkingDatabase;
            var blocks = (BlockTable)db.BlockTableId.GetObject(OpenMode.ForRead);
            _blockName = blocks.Has(symbol.Name) ? ((BlockTableRecord)blocks[symbol.Name].GetObject(OpenMode.ForRead)).Name : null;
        }
    }
}
