/*
 * Supports the text-annotation UI in AutoCAD Map. It fills layer lists and creates AutoCAD layers,
 * linetypes and blocks. It creates annotation feature classes and text layers, picks unused names
 * for blocks and symbol resources, and shows task dialogs. The static constructor parses an
 * embedded annotation schema once into a shared _annotationSchema. Each CreateAnnotationLayer call
 * then renames that schema and its class in place before applying it, so every call sees the
 * changes left by the previous one. The naming helpers append counters until the name is free, and
 * the dialog helper's returned index tells GenerateBlockName which name the user chose.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Shared.WPFControls;
using Autodesk.Gis.ObjectModels.SymbolDefinition;
using Autodesk.Gis.StyleConversion;
using Autodesk.Windows;
using OSGeo.FDO.Schema;
using OSGeo.MapGuide;
using Application = Autodesk.AutoCAD.ApplicationServices.Core.Application;
using DataType = OSGeo.FDO.Schema.DataType;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    internal static partial class Utils
    {
        /// <summary>
        /// Shared annotation schema template, filled by the static constructor. It stays null when
        /// the embedded XML yields no schemas. CreateAnnotationLayer overwrites its schema name,
        /// class name and key type on every call.
        /// </summary>
        private static MgFeatureSchema _annotationSchema = null;
        /// <summary>
        /// Characters that make IsNameValidated reject a name; GenerateSymbolUri also checks these
        /// before using a name in a resource path.
        /// </summary>
        private static char[] _invalidateNameChars = new[] { '\\', '<', '>', '/', '?', '"', ':', ';', '*', '|', ',', '`' };
        /// <summary>
        /// Extra characters that GenerateSymbolUri refuses in a symbol name, on top of the name
        /// characters above.
        /// </summary>
        private static char[] _invalidateUriChars = new char[] { '%', '*', '\'', '&', '=' };
        /// <summary>
        /// Win32 entry points used by HideMinimizeAndMaximizeButtons to read and rewrite a window's
        /// style bits.
        /// </summary>
        [DllImport("user32.dll")]
        internal static extern int GetWindowLong(IntPtr hWnd, int index);
        [DllImport("user32.dll")]
        internal static extern int SetWindowLong(IntPtr hWnd, int index, int newLong);
        /// <summary>
        /// Runs once, before the first use of Utils, so the schema template is ready before
        /// CreateAnnotationLayer needs it. Only the first schema in the parsed collection is kept.
        /// </summary>
        static Utils()
        {
            var annotationSchema = getAnnotationSchema();
            var schemaCollection = Util.FeatureService.XmlToSchema(annotationSchema);
            if (schemaCollection.Count > 0)
            {
                _annotationSchema = schemaCollection.First();
            }
        }

        /// <summary>
        /// Reads the embedded resource named after this class's namespace plus
        /// ".Resources.AnnotationSchema.xml" and returns it as a single string. The resource must
        /// keep that name and namespace for the lookup to find it.
        /// </summary>
        private static string getAnnotationSchema()
        {
            var nameSpace = typeof(Utils).Namespace;
            using (var stream = typeof(Utils).Assembly.GetManifestResourceStream(nameSpace + ".Resources.AnnotationSchema.xml"))
            {
                using (var reader = new StreamReader(stream))
                {
                    return reader.ReadToEnd();
                }
            }
        }

        /// <summary>
        /// Appends the unlocked layers of the active drawing to the combo box, then puts
        /// createNewLayerLabel at index 0. It selects selectedLayer when it names a layer in the
        /// table, and otherwise selects the label. Nothing is added when no drawing is active.
        /// Existing items are not cleared first.
        /// </summary>
        internal static void LoadLayers(ComboBox acadLayerCombo, string createNewLayerLabel, string selectedLayer = "")
        {
            var doc = Application.DocumentManager.MdiActiveDocument;
            if (null == doc)
            {
                return;
            }

            var layerSelected = false;
            using (var trans = doc.TransactionManager.StartTransaction())
            {
                var layerTable = (LayerTable)trans.GetObject(doc.Database.LayerTableId, OpenMode.ForRead);
                foreach (ObjectId id in layerTable)
                {
                    var layerTableRecord = (LayerTableRecord)trans.GetObject(id, OpenMode.ForRead);
                    // The match is checked before the lock test, so a locked layer still counts as
                    // found even though it is never added to the list.
                    if (!layerSelected && !string.IsNullOrEmpty(selectedLayer) && selectedLayer == layerTableRecord.Name)
                    {
                        layerSelected = true;
                    }
                    if (layerTableRecord.IsLocked)
                    {
                        continue;
                    }
                    acadLayerCombo.Items.Add(layerTableRecord.Name);
                }
            }
            // Inserted after the loop so the create-new entry sits first, ahead of the layers in
            // table order.
            acadLayerCombo.Items.Insert(0, createNewLayerLabel);
            if (string.IsNullOrEmpty(selectedLayer) || !layerSelected || selectedLayer == createNewLayerLabel)
            {
                if (acadLayerCombo.Items.Count > 0)
                {
                    acadLayerCombo.SelectedIndex = 0;
                }
            }
            else
            {
                acadLayerCombo.SelectedItem = selectedLayer;
            }
        }

        /// <summary>
        /// Adds a new layer under a name that is not yet taken and returns the name actually used.
        /// With no active document, the input is returned unchanged and nothing is created.
        /// </summary>
        internal static string CreateNewAcadLayer(string acadLayerName)
        {
            var doc = Application.DocumentManager.MdiActiveDocument;
            if (null == doc)
            {
                return acadLayerName;
            }
            // The document lock is required because this can run from a modeless UI outside a
            // command context; writing the layer table needs it.
            using (doc.LockDocument())
            {
                using (var trans = doc.TransactionManager.StartTransaction())
                {
                    var layerTable = (LayerTable)trans.GetObject(doc.Database.LayerTableId, OpenMode.ForWrite);
                    var startIndex = 0;
                    // The counter is appended to the already-extended name, so with "Text" and
                    // "Text1" both taken the result is "Text12", not "Text2".
                    while (layerTable.Has(acadLayerName))
                    {
                        acadLayerName = acadLayerName + ++startIndex;
                    }
                    var layer = new LayerTableRecord { Name = acadLayerName };
                    layerTable.Add(layer);
                    trans.AddNewlyCreatedDBObject(layer, true);
                    trans.Commit();
                }
            }

            return acadLayerName;
        }

        /// <summary>
        /// Loads one linetype from the acad.lin file found on the support path into doc's database.
        /// It returns false when AutoCAD raises an exception, for example if the linetype or file
        /// is not found.
        /// </summary>
        internal static bool LoadLinetypes(Document doc, string linetype)
        {
            var database = doc.Database;
            var loadedSuccessfully = true;
            try
            {
                using (doc.LockDocument())
                {
                    // Undo recording is turned off so the load does not become an undoable step.
                    // The finally block turns it back on whether the load succeeds or fails.
                    database.DisableUndoRecording(true);
                    var acadLinFilePath = HostApplicationServices.Current.FindFile("acad.lin", database, FindFileHint.Default);
                    database.LoadLineTypeFile(linetype, acadLinFilePath);
                }
            }
            catch (Autodesk.AutoCAD.Runtime.Exception)
            {
                loadedSuccessfully = false;
            }
            finally
            {
                database.DisableUndoRecording(false);
            }
            return loadedSuccessfully;
        }

        internal static void ShowErrorDialog(string error, string mainMessage)
        {
            var dlg = new TaskDialog
            {
                WindowTitle = error,
                MainIcon = TaskDialogIcon.Error,
                MainInstruction = mainMessage,
                CommonButtons = TaskDialogCommonButtons.Ok
            };
            dlg.Show();
        }

        internal static void ShowWarningDialog(string warning, string mainMessage, string content, IntPtr ownerWindow)
        {
            var dlg = new TaskDialog
            {
                WindowTitle = warning,
                MainIcon = TaskDialogIcon.Warning,
                MainInstruction = mainMessage,
                ContentText = content,
                CommonButtons = TaskDialogCommonButtons.Ok
            };
            dlg.Show(ownerWindow);
        }

        /// <summary>
        /// Shows a command-link dialog with one button per entry in buttons and returns the
        /// zero-based index of the button pressed. A result below retValBase gives a negative
        /// number, which callers treat as no choice.
        /// </summary>
        internal static int ShowAskingDialog(string title, string mainMessage, string content, List<string> buttons, IntPtr ownerWindow)
        {
            // Button ids start at 1001 so they do not clash with the dialog's built-in result
            // codes. Subtracting the base turns the id back into a list index.
            const int retValBase = 1001;
            var dlg = new TaskDialog
            {
                WindowTitle = title,
                MainInstruction = mainMessage,
                ContentText = content,
                DefaultButton = retValBase,
                MainIcon = TaskDialogIcon.Warning,
                AllowDialogCancellation = true,
                UseCommandLinks = true,
                Width = 0,
                WidthInXP = 0
            };

            var i = retValBase;
            foreach (var btnName in buttons)
            {
                dlg.Buttons.Add(new TaskDialogButton(i++, btnName));
            }

            var ret = dlg.Show(ownerWindow);
            return ret - retValBase;
        }

        /// <summary>
        /// Creates an annotation feature class in the chosen schema of a feature source and returns
        /// the id of the new text layer. It returns ObjectId.Null and calls errorHandler when the
        /// source is a read-only SDF or SQLite file. targetFeatureClass comes back as the class
        /// name actually used. The steps run in this order: pick a unique name, adapt the shared
        /// schema, apply it, let populateDataStore fill the store, then create the layer.
        /// </summary>
        internal static ObjectId CreateAnnotationLayer(string selectedFSResId, string selectedSchema, ref string targetFeatureClass, Action<MgResourceIdentifier, string> populateDataStore, Action errorHandler)
        {
            var targetFS = new MgResourceIdentifier(selectedFSResId);
            if (CheckIfTargetDataStoreFileBasedAndReadOnly(targetFS))
            {
                errorHandler();
                return ObjectId.Null;
            }
            var index = 0;
            var classes = Util.FeatureService.GetClasses(targetFS, selectedSchema);
            // Same cumulative suffixing as layer names: with "Ann" and "Ann1" both present, the
            // class becomes "Ann12".
            while (classes.Contains(targetFeatureClass))
            {
                targetFeatureClass = targetFeatureClass + ++index;
            }

            _annotationSchema.Name = selectedSchema;

            // The key adjustments apply only when the template has exactly one class. Otherwise
            // the schema is applied as parsed, with just its name changed.
            if (_annotationSchema.GetClasses().Count == 1)
            {
                var clss = _annotationSchema.GetClasses().GetItem(0);
                clss.Name = targetFeatureClass;
                var idProps = clss.GetIdentityProperties();
                var props = clss.GetProperties();
                //Set Entity Primary Key to be Non-Nullable
                var idProp = idProps[0] as MgDataPropertyDefinition;
                idProp.SetNullable(false);

                //Set Entity Primay Key DataType Based on the supported Primary Key DataType for Auto Generation Sequence
                var acMapFSrv = Util.FeatureService as AcMapFeatureService;
                var conn = acMapFSrv.GetFdoConnection(targetFS);
                var cap = conn.SchemaCapabilities;
                var possibleDataTypes = cap.SupportedAutoGeneratedTypes;
                var def_prim = MgPropertyType.Int64;
                if (!possibleDataTypes.Contains(DataType.DataType_Int64))
                {
                    if (possibleDataTypes.Contains(DataType.DataType_Int32))
                    {
                        def_prim = MgPropertyType.Int32;
                    }
                    else if (possibleDataTypes.Contains(DataType.DataType_Int16))
                    {
                        def_prim = MgPropertyType.Int16;
                    }
                }
                // The type is set on both the identity property and the matching entry in the
                // general property list so the two definitions agree when the schema is applied.
                idProp.DataType = def_prim;
                var prop = props.GetItem(idProp.Name) as MgDataPropertyDefinition;
                prop.DataType = def_prim;
            }
            Util.FeatureService.ApplySchema(targetFS, _annotationSchema);

            // The callback runs only after ApplySchema, so the new class already exists when data
            // is written into it.
            populateDataStore(targetFS, selectedSchema);
            var objectId = AcMapMap.GetCurrentMap().CreateTextLayer(targetFS.ToString(),
                            selectedSchema,
                            targetFeatureClass);
            return objectId;
        }

        /// <summary>
        /// Convenience overload that targets the first schema of the feature source. Its return
        /// value is discarded, so callers get only the updated class name.
        /// </summary>
        internal static void CreateAnnotationLayer(FeatureSource selectedFS, ref string targetFeatureClass, Action<MgResourceIdentifier, string> populateDataStore, Action errorHandler)
        {
            var selectedFSResId = selectedFS.ResourceId;
            var selectedSchema = selectedFS.Schemas[0].Name;
            CreateAnnotationLayer(selectedFSResId, selectedSchema, ref targetFeatureClass, populateDataStore, errorHandler);
        }

        /// <summary>
        /// True only when the provider name contains the SDF or SQLite provider id and its
        /// file-based connection is read-only. Other providers always give false.
        /// </summary>
        internal static bool CheckIfTargetDataStoreFileBasedAndReadOnly(MgResourceIdentifier targetFS)
        {
            var providerName = Util.FeatureService.GetProviderName(Util.ResourceService, targetFS.ToString());
            return (providerName.Contains(FeatureServiceExtensions.SDFProvider) || providerName.Contains(FeatureServiceExtensions.SqliteProvider)) && Util.FeatureService.IsFileBasedConnectionReadOnly(Util.ResourceService, targetFS.ToString());
        }

        /// <summary>
        /// For MText with no bold or italic markers whose contents split into at least two
        /// non-empty parts, inserts the bold-off code just before the first separator. For example,
        /// with separator S, "ASB" becomes "A" + BoldOff + "SB". Contents with any such marker, or
        /// with a single part, are left as they are.
        /// </summary>
        internal static void UpdateMTextWithBoldOffSpecifier(this MText mt)
        {
            var contents = mt.Contents;
            if (!(contents.Contains(BaseChangeAction.BoldOn) ||
                contents.Contains(BaseChangeAction.BoldOff) ||
                contents.Contains(BaseChangeAction.ItalicOn) ||
                contents.Contains(BaseChangeAction.ItalicOff)))
            {
                var contentArray = contents.Split(new[] { BaseChangeAction.ContentSeparator }, StringSplitOptions.RemoveEmptyEntries);
                if (contentArray.Length > 1)
                {
                    var index = contents.IndexOf(BaseChangeAction.ContentSeparator);
                    if (-1 != index)
                    {
                        mt.Contents = contents.Insert(index, BaseChangeAction.BoldOff);
                    }
                }
            }
        }

        /// <summary>
        /// Creates a block from the objects in symbolDefWnd, relative to its base point, and
        /// returns true if the block exists afterwards. A block whose name matches
        /// case-insensitively counts as done, and nothing is built. It returns false when the user
        /// cancels picking the point or the objects.
        /// </summary>
        internal static bool CreateBlock(string blockName, SymbolDefinitionWindow symbolDefWnd)
        {
            var converter = new ManagedBlockConverter(HostApplicationServices.WorkingDatabase.UnmanagedObject);
            var blocks = new List<string>();
            //if the block has already existed , return true. 
            if (converter.GetBlockNames(blocks) && blocks.Contains(blockName, StringComparer.CurrentCultureIgnoreCase))
            {
                return true;
            }
            var basePoint = new System.Windows.Point(0, 0);

            Point3d? point3d;
            // The base point is picked on screen when the window asks for that or has none stored.
            // Only X and Y are kept.
            if (symbolDefWnd.IsSpecifyBasePointOnScreen || (symbolDefWnd.BasePoint == null))
            {
                point3d = symbolDefWnd.PickBasePoint();
                if (point3d == null)
                {
                    return false;
                }
                basePoint.X = point3d.Value.X;
                basePoint.Y = point3d.Value.Y;
            }
            else
            {
                basePoint = symbolDefWnd.BasePoint.Value;
            }

            SelectionSet selectionSet = null;
            // The objects are likewise selected on screen when requested or when no stored
            // selection exists.
            if (symbolDefWnd.IsSelectObjectsOnScreen || (symbolDefWnd.SelectedObjects == null))
            {
                selectionSet = symbolDefWnd.SelectObjects();
                if (selectionSet == null)
                {
                    return false;
                }
            }
            else
            {
                selectionSet = symbolDefWnd.SelectedObjects;
            }

            var doc = Application.DocumentManager.MdiActiveDocument.Editor;
            using (doc.Document.LockDocument())
            {
                var database = doc.Document.Database;
                using (var trans = database.TransactionManager.StartTransaction())
                {
                    var blockTable = trans.GetObject(database.BlockTableId, OpenMode.ForWrite) as BlockTable;
                    var record = new BlockTableRecord();
                    record.Name = blockName;
                    var recordId = blockTable.Add(record);
                    trans.AddNewlyCreatedDBObject(record, true);
                    var objIds = selectionSet.GetObjectIds();
                    var idCol = new ObjectIdCollection(objIds);
                    var mapping = new IdMapping();
                    // Deep cloning copies the selected objects into the new block record and
                    // leaves the originals in the drawing. The mapping links each source id to its
                    // clone.
                    database.DeepCloneObjects(idCol, recordId, mapping, false);
                    record = trans.GetObject(recordId, OpenMode.ForWrite) as BlockTableRecord;
                    foreach (var objId in objIds)
                    {
                        try
                        {
                            var pair = mapping.Lookup(objId);
                            var entity = trans.GetObject(pair.Value, OpenMode.ForWrite) as Entity;
                            // Each clone is shifted by minus the base point so the base point
                            // becomes the block origin. For example, with base (10,5), a clone at
                            // (12,7) moves to (2,2). Z is not changed.
                            var translation = new Vector3d(-basePoint.X, -basePoint.Y, 0);
                            var transformMatrix = Matrix3d.Displacement(translation);
                            entity.TransformBy(transformMatrix);
                        }
                        catch (System.Exception)
                        {
                        }
                    }
                    trans.Commit();
                }
            }
            return true;    
        }
        /// <summary>
        /// Returns name when no block of that name exists. Otherwise it offers the existing block
        /// or the first free numbered name, and returns the user's choice or an empty string on
        /// cancel.
        /// </summary>
        internal static string GenerateBlockName(string name, IntPtr ownerWindow)
        {
            var converter = new ManagedBlockConverter(HostApplicationServices.WorkingDatabase.UnmanagedObject);
            var blocks = new List<string>();
            if (converter.GetBlockNames(blocks) && blocks.Contains(name, StringComparer.CurrentCultureIgnoreCase))
            {
                int i = 0;
                // Finds the smallest free suffix: with "Tree" and "Tree1" taken, i ends at 2 and
                // newName is "Tree2".
                while (blocks.Contains(name + (++i).ToString(), StringComparer.CurrentCultureIgnoreCase))
                { }
                var newName = name + i;
                var title = LocalizedStrings.GetString("UseExistingBlockTitle");
                var info = string.Format(LocalizedStrings.GetString("UseExistingBlockMainMessage"), name);
                var btnList = new List<string>();
                btnList.Add(string.Format(LocalizedStrings.GetString("UseExistingBlockYes"), name));
                btnList.Add(string.Format(LocalizedStrings.GetString("UseExistingBlockNo"), newName));
                var ret = Utils.ShowAskingDialog(title, info, null, btnList, ownerWindow);  
                if (ret < 0)
                {
                    return string.Empty;
                }
                // Button 0 keeps the existing block, and any other index takes the new name,
                // matching the order in btnList.
                return ret == 0 ? name : newName;
            }
            return name;
        }

        /// <summary>
        /// Returns the Name of each symbol definition resource in uriList, in the same order. The
        /// result is empty for an empty list or when no resource service is available.
        /// </summary>
        internal static List<string> GetSymbolNames(IList<string> uriList)
        {
            var returnValue = new List<string>();
            if (uriList.Count == 0)
            {
                return returnValue;
            }
            var resourceService = AcMapServiceFactory.GetService(MgServiceType.ResourceService) as AcMapResourceService;
            if (null == resourceService)
            {
                return returnValue;
            }

            returnValue.AddRange(uriList.Select(uri => new MgResourceIdentifier(uri))
                                        .Select(resourceId => resourceService.GetResourceContent(resourceId))
                                        .Select(byteReader => byteReader.ToString())
                                        .Select(resXml => new SimpleSymbolDefinition(resXml))
                                        .Select(simpleSymbol => simpleSymbol.Name));
            return returnValue;
        }
        internal static bool IsNameValidated(string name)
        {
            return name.IndexOfAny(_invalidateNameChars) < 0;
        }

        internal static string GenerateSymbolUri(string Uri)
        {
            string validatedUri;
            if (string.IsNullOrEmpty(Uri) || !IsNameValidated(Uri) || Uri.IndexOfAny(_invalidateUriChars) >= 0)
            {
                validatedUri = "Symbol";
            }
            else
            {
                validatedUri = Uri;
            }
            string uriName = null;
            var resourceService = AcMapServiceFactory.GetService(MgServiceType.ResourceService) as AcMapResourceService;
            MgResourceIdentifier uriId = null;
            int index = 1;
            do
            {
                uriName = "Library://" + validatedUri + "_" + (index++) + ".SymbolDefinition";
                uriId = new MgResourceIdentifier(uriName);
            } while (resourceService.ResourceExists(uriId));
            return uriName;
        }

        /// <summary>
        /// Removes the minimize and maximize boxes from a WPF window's title bar. The window must
        /// already have a handle, or the style calls act on a zero handle.
        /// </summary>
        internal static void HideMinimizeAndMaximizeButtons(Window window)
        {
            // Get the window handle
            var hwnd = new WindowInteropHelper(window).Handle;
            // Index -16 selects the window style value (GWL_STYLE). The two masks cleared below
            // are the standard minimize-box and maximize-box style bits, and all other style bits
            // are kept.
            var value = Utils.GetWindowLong(hwnd, -16);
            Utils.SetWindowLong(hwnd, -16, (int)(value & ~(long)0x20000L & ~(long)0x10000L));
        }
    }
}
