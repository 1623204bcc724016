/*
 * Prepares a drawing for DGN conversion by editing a copy rather than the source. The source is
 * read into a database with no open document, its layers and then every entity in every block
 * table record are adjusted inside one transaction, and the result is saved to a new temp file
 * whose path is handed back. The color changes themselves are delegated to the remap and color
 * book helpers of ExportCommand.
 */
using System;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;

namespace Autodesk.Civil.AeccExportToDwgDgn.Source
{
    public partial class ExportCommand
    {
        /// <summary>
        /// Before the DGN application converts a drawing: writes a temp copy of it in which ByLayer
        /// colors and lineweights take their layer's values (when asked), and color book colors are
        /// remapped through the selected mapping setup or else handled by the chosen color book
        /// option. toFileName is the copy, or empty when nothing is to change or the copy failed.
        /// </summary>
        private static void assignObjectPropsBeforeExToDgn(string fromDwgFile, bool replaceByLayerProps, bool remapColorBookToIndex, string dgnMappingSetupName, out string toFileName)
        {
            toFileName = string.Empty;
            var colorBookOption = new ExportSettingsViewModel().SelectedAcadColorBookRemapOption;
            // Nothing to change means no copy is made and toFileName stays empty.
            if (!replaceByLayerProps && !remapColorBookToIndex && colorBookOption == ViewModelEnum.AcadColorBookRemapOption.UseAcadColorBookColor)
                return;
            var tempFile = Utils.GetNotExistingTempDwgFile(fromDwgFile);
            try
            {
                // Without remapping the mapping setup is null, and the remap helpers are still
                // called with it for every layer and entity.
                var dgnMappingSelected = remapColorBookToIndex ? GetSelectedDgnMappingSetup(dgnMappingSetupName) : null;
                using (var db = new Database(false, true))
                {
                    // The source is opened for reading and shared access, so only the temp copy is
                    // ever written.
                    db.ReadDwgFile(fromDwgFile, FileOpenMode.OpenForReadAndAllShare, true, null);
                    using (var tr = db.TransactionManager.StartTransaction())
                    {
                        var layers = (LayerTable)tr.GetObject(db.LayerTableId, OpenMode.ForRead);
                        foreach (ObjectId layerId in layers)
                        {
                            var layer = (LayerTableRecord)tr.GetObject(layerId, OpenMode.ForWrite);
                            RemapAutoCADColorbookToColorindexForLayerTableRecord(dgnMappingSelected, layer);
                            HandleColorBookForLayerTableRecord(colorBookOption, layer);
                        }
                        var blocks = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForRead);
                        foreach (ObjectId blockId in blocks)
                        {
                            foreach (ObjectId id in (BlockTableRecord)tr.GetObject(blockId, OpenMode.ForRead))
                            {
                                var entity = tr.GetObject(id, OpenMode.ForWrite) as Entity;
                                if (entity == null) continue;
                                // Layers were handled first in the same transaction, so a ByLayer
                                // color copied here is the layer's color as that loop left it, and
                                // it then goes through the entity remapping too.
                                if (replaceByLayerProps && !entity.LayerId.IsNull)
                                {
                                    var layer = (LayerTableRecord)tr.GetObject(entity.LayerId, OpenMode.ForRead);
                                    if (entity.Color.IsByLayer) entity.Color = layer.Color;
                                    if (entity.LineWeight == LineWeight.ByLayer) entity.LineWeight = layer.LineWeight;
                                }
                                RemapAutoCADColorbookToColorindexForEntity(dgnMappingSelected, entity);
                                var setEntityToRgbColor = false;
                                HandleColorBookForEntity(colorBookOption, entity, ref setEntityToRgbColor);
                            }
                        }
                        tr.Commit();
                    }
                    db.SaveAs(tempFile, DwgVersion.Current);
                }
                toFileName = tempFile;
            }
            catch (Exception ex)
            {
                Utils.WriteExceptionLog("assignObjectPropsBeforeExToDgn", ex);
            }
        }
    }
}
