using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.ApplicationServices.Core;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.PrintLayout.UI.Properties;
using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;

using ManagedInternal.CoordinateSystem;
using ManagedInternal.Paperspace;

using OSGeo.MapGuide;


namespace Autodesk.Gis.Map.PrintLayout.UI
{
    internal class Utils
    {
        private static readonly Regex invalidRegex = new Regex("[<>=:/\\\\\\?,;*]", RegexOptions.Compiled | RegexOptions.IgnoreCase);

        const string MAP_DEFAULT_BG_COLOR = "255";
        public const string HELPTOPIC_MAP_NEW_DISPLAY_MAP_DLG = "map_new_display_map_dialog_box";
        public const string HELPTOPIC_MAP_DISPLAY_MAP_PROPERTIES_DLG = "map_display_map_properties_dialog_box";
        public const string HELPTOPIC_MAP_LEGEND_PROPERTIES_DLG = "map_legend_properties_dialog_box";
        public const string HELPTOPIC_MAP_LEGEND_STYLE_DLG = "map_legend_style_dialog_box";
        public const string HELPTOPIC_MAP_LOAD_NORTHARROW_DLG = "map_load_custom_north_arrow_dialog_box";
        public const string HELPTOPIC_MAP_LOAD_SCALEBAR_DLG = "map_load_custom_scale_bar_dialog_box";
        public const string HELPTOPIC_MAP_ADD_NORTHARROW_BUTTON = "map_add_north_arrow";
        public const string HELPTOPIC_MAP_ADD_SCALEBAR_BUTTON = "map_add_scale_bar";
        public const string HELPTOPIC_MAP_ADD_LEGEND_BUTTON = "map_add_legend";
        public const string HELPTOPIC_MAP_ASSOCIATION_BUTTON = "map_association";
        public const string HELPTOPIC_MAP_LAYER_VISIBILITY_BUTTON = "map_layer_visibility";
        public const string HELPTOPIC_MAP_SCALEBAR_PROPERTY_DLG = "map_scale_bar_properties_dialog_box";

        public static Document ActiveDocument 
        {
            get { return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument; }
        }

        #region General utility functions

        public static string GetApplicationDirectory()
        {
            System.Reflection.Assembly assembly = System.Reflection.Assembly.GetExecutingAssembly();
            return Path.GetDirectoryName(assembly.Location);
        }

        public static AcMapMapManagementService GetCurrentMapManagementService()
        {
            if( null != ActiveDocument && null != ActiveDocument.Database)
                return AcMapMapManagementService.GetInstance(ActiveDocument.Database);

            else
                return null;
        }
        #endregion

        #region Selection and validation

        /// <summary>
        /// Prompts user to select a viewport (for selecting a viewport been printed)
        /// </summary>
        /// <param name="targetDocument"></param>
        /// <param name="selectionCallback">Additional checks to validate selection. Return false to not accept selection or true to accept.</param>
        /// <returns>The object ID of the viewport the user selected.</returns>
        public static ObjectId SelectViewport(Document targetDocument = null, Func<ObjectId, bool> selectionCallback = null)
        {
            return GetViewportObjectId(SelectEntity<Viewport>(targetDocument,
                Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.SelectViewport,
                Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.PickedEntityNotFloatingViewport,
                selectionCallback));
        }

        /// <summary>
        /// Prompts user to select an entity. If valid entity already selected, then that entity is returned.
        /// </summary>
        /// <param name="targetDocument"></param>
        /// <param name="promptMessageArg"></param>
        /// <param name="wrongEntityTypeRejectMessageArg"></param>
        /// <param name="selectionCallback">Additional checks to validate selection. Return false to not accept selection or true to accept.</param>
        /// <returns></returns>
        public static ObjectId SelectEntity<T>(Document targetDocument = null, string promptMessageArg = null, string wrongEntityTypeRejectMessageArg = null, Func<ObjectId, bool> selectionCallback = null) where T : class
        {
            Document doc = targetDocument != null ? targetDocument : ActiveDocument;
            if (null == doc)
                return ObjectId.Null;

            try
            {
                Editor ed = doc.Editor;

                // Selection is refused in model space and in a floating viewport with model space
                // active, since CVPORT must be 1.
                if (!IsInPaperSpace())
                {
                    ed.WriteMessage("\n" + Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.OperationValidOnlyInPaperSpace);
                    return ObjectId.Null;
                }

                // A valid pre-existing implied selection wins and the user is not prompted at all.
                ObjectId objectId = SelectedEntity<T>(targetDocument, selectionCallback);

                if (!objectId.IsNull)
                    return objectId;

                string promptMessage = string.IsNullOrWhiteSpace(promptMessageArg) ?
                Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.SelectPrintLayoutElement : promptMessageArg;
                PromptEntityOptions peo = new PromptEntityOptions(promptMessage);
                peo.AllowNone = false;
                peo.AllowObjectOnLockedLayer = false;

                string rejectMessage = string.IsNullOrWhiteSpace(wrongEntityTypeRejectMessageArg) ?
                Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.LayoutElementNotOfCorrectType : wrongEntityTypeRejectMessageArg;
                peo.SetRejectMessage(rejectMessage);

                if (typeof(MgPrintLayoutElementBase).IsAssignableFrom(typeof(T)))
                {
                    //North Arrow, ScaleBar, Legend are symbols
                    peo.AddAllowedClass(typeof(BlockReference), false);
                }
                else if (typeof(T) == typeof(Viewport))
                {
                    // Viewports are allowed with subclasses; curves are allowed so a clipping
                    // boundary can be picked and later mapped to its viewport.
                    peo.AddAllowedClass(typeof(Viewport), true);
                    peo.AddAllowedClass(typeof(Curve), false);
                }
                else
                {
                    peo.AddAllowedClass(typeof(T), false);
                }

                PromptEntityResult entityResult;
                // The prompt repeats until a pick passes IsExpectedElementType or the prompt
                // returns any status other than OK, such as a cancel or an error.
                while (true)
                {
                    entityResult = ed.GetEntity(peo);
                    if (PromptStatus.OK == entityResult.Status)
                    {
                        objectId = entityResult.ObjectId;
                        // A wrong pick is silently rejected here; the callback may print its own
                        // message before returning false.
                        if (!IsExpectedElementType<T>(objectId, selectionCallback))
                            continue;

                        return objectId;
                    }

                    if (PromptStatus.OK != entityResult.Status)
                        break;
                }
            }
            catch (Autodesk.AutoCAD.Runtime.Exception ) { }

            return ObjectId.Null;
        }


        /// <summary>
        /// Uses current AutoCAD selection set to select a viewport, like from hitting escape to cancel the select command without invoking the command. Let's you select from a prior selection set when AutoCAD is in this mode.
        /// </summary>
        /// <param name="targetDocument"></param>
        /// <param name="selectionCallback">Additional checks to validate selection. Product
        /// returns false to not accept selection or true to accept.</param>
        /// <returns></returns>
        public static ObjectId SelectedViewport(Document targetDocument = null, Func<ObjectId, bool> selectionCallback = null )
        {
            return GetViewportObjectId(SelectedEntity<Viewport>(targetDocument, selectionCallback));
        }

        /// <summary>
        /// Uses current AutoCAD selection set to select an entity, like from hitting escape to cancel the select command without invoking the command. Let's you work with a prior selection when AutoCAD is in this mode.
        /// </summary>
        /// <param name="targetDocument"></param>
        /// <param name="selectionCallback"></param>
        /// <returns></returns>
        public static ObjectId SelectedEntity<T>(Document targetDocument = null, Func<ObjectId, bool> selectionCallback = null ) where T : class
        {

            Document doc = targetDocument != null ? targetDocument : ActiveDocument;
            if (null == doc)
                return ObjectId.Null;

            try
            {
                Editor ed = doc.Editor;

                if (!IsInPaperSpace())
                {
                    ed.WriteMessage("\n" + Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.OperationValidOnlyInPaperSpace);
                    return ObjectId.Null;
                }

                PromptSelectionResult selectionResult = ed.SelectImplied();

                if (PromptStatus.OK != selectionResult.Status)
                {
                    return ObjectId.Null;
                }

                SelectionSet selectionSet = selectionResult.Value;

                // Exactly one implied selection is required; any other count returns null except
                // the two-object clipped-viewport case.
                if (1 != selectionSet.Count)
                {
                    // Two picked objects are still accepted for a viewport when the first is not
                    // itself a viewport, meaning the pair is taken as a clipping entity plus its
                    // viewport; the first entry is then resolved to its viewport further down.
                    if(2 != selectionSet.Count ||
                        typeof(T) != typeof(Viewport) ||
                        selectionSet[0].ObjectId == GetViewportObjectId(selectionSet[0].ObjectId))
                        return ObjectId.Null;
                }

                SelectedObject selectedObject = selectionSet[0];
                ObjectId objectId = selectedObject.ObjectId;
                if (!IsExpectedElementType<T>(objectId, selectionCallback))
                    return ObjectId.Null;

                return objectId;
            }
            catch (Autodesk.AutoCAD.Runtime.Exception) { }

            return ObjectId.Null;
        }

        /// <summary>
        /// Similar to SelectEntity, but validates selection is an AcMapLegend and if requireLinked is true, further restricts to legends linked to viewports.
        /// </summary>
        /// <param name="targetDocument"></param>
        /// <param name="requireLinked">True to restrict to linked legends. False to accept any.</param>
        /// <returns></returns>
        public static ObjectId SelectLegend(Document targetDocument = null, bool requireLinked = true)
        {
            // Prints a notice for each unlinked legend and rejects it; used only when
            // requireLinked is true.
            Func<ObjectId, bool> IsLinked = (ObjectId objectId) =>
                {
                    AcMapLegend mapLegend = AcMapLegend.GetInstance(objectId);
                    bool linked = null != mapLegend && mapLegend.IsLinkedWithViewport;
                    if (!linked)
                    {
                        (targetDocument ?? ActiveDocument).Editor.WriteMessage(
                            Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.SelectedLegendNotAssociated);
                    }
                    return linked;
                };

            return SelectEntity<AcMapLegend>(targetDocument, 
                Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.SelectLinkedLegend,
                Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.SelectLegendNothingElse,
                requireLinked ? IsLinked : null);
        }

        /// <summary>
        /// Gets the color's alpha or 255 for the transparency.
        /// </summary>
        /// <param name="entityId"></param>
        public static byte GetTransparency(ObjectId entityId)
        {
            // 255 is returned when the entity is missing or its transparency is not by alpha, such
            // as by layer or by block.
            byte alpha = 255;
            using (Transaction tr = entityId.Database.TransactionManager.StartTransaction())
            {
                //open the entity for read and get the transparency setting
                Entity entity = tr.GetObject(entityId, OpenMode.ForRead) as Entity;
                if (null != entity)
                {
                    if (entity.Transparency.IsByAlpha)
                        alpha = entity.Transparency.Alpha;
                }
                tr.Commit();
            }

            return alpha;
        }

        public static void SetTranspararency(ObjectId entityId, byte Transparency)
        {
            using (Transaction tr = entityId.Database.TransactionManager.StartTransaction())
            {
                //open the entity for write and set the transparency to a new value
                Entity entity = tr.GetObject(entityId, OpenMode.ForWrite) as Entity;
                if (null != entity)
                {
                    entity.Transparency = new Transparency(Transparency);
                    tr.Commit();
                }
                else
                {
                    // An id that is not an entity leaves the database unchanged.
                    tr.Abort();
                }
            }
        }

        /// <summary>
        /// Prompt the user to pick a point.
        /// </summary>
        /// <param name="entityId"></param>
        /// <param name="message"></param>
        /// <param name="point"></param>
        /// <returns></returns>
        public static bool GetEntityInsertionPoint(ObjectId entityId, string message, out Point3d point)
        {
            // entityId is not read; the point is picked freely and is the origin unless the prompt
            // returns OK.
            bool ret = false;
            point = Point3d.Origin;
            PromptPointResult ppr = ActiveDocument.Editor.GetPoint(message);
            if (PromptStatus.OK == ppr.Status)
            {
                point = ppr.Value;
                ret = true;
            }

            return ret;
        }

        /// <summary>
        /// Returns true if the CVPORT system variable is 1, indicating the user is in a layout.
        /// </summary>
        /// <param name="targetDatabase"></param>
        /// <param name="allowModelSpace"></param>
        /// <returns></returns>
        public static bool IsInPaperSpace(Database targetDatabase, bool allowModelSpace = false)
        {
            if (null == targetDatabase)
                return false;

            // check that we're not using tilemode
            if (targetDatabase.TileMode)
                return false;

            // With allowModelSpace any layout tab counts, even when a viewport is active.
            if (allowModelSpace)
                return true;

            // CVPORT is read from the active document even when targetDatabase is another
            // database.
            short currentCVPORT = (short)Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("CVPORT");
            return (1 == currentCVPORT);
        }

        /// <summary>
        /// Returns true if the CVPORT system variable is 1, indicating the user is in a layout.
        /// </summary>
        /// <param name="allowModelSpace"></param>
        /// <returns></returns>
        public static bool IsInPaperSpace(bool allowModelSpace = false)
        {
            Document currentDocument = ActiveDocument;
            if (null == currentDocument)
                return false;

            return IsInPaperSpace(currentDocument.Database, allowModelSpace);
        }

        /// <summary>
        /// Write to the command line. Always adds a new line.
        /// </summary>
        /// <param name="line"></param>
        public static void WriteLine(string line)
        {
            ActiveDocument.Editor.WriteMessage("\n" + line);
        }

        /// <summary>
        /// Given an objectid 
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="selectedObjectId"></param>
        /// <param name="selectionCallback">Return false to reject the selection. Return true to accept.</param>
        /// <returns></returns>
        public static bool IsExpectedElementType<T>(ObjectId selectedObjectId, Func<ObjectId, bool> selectionCallback = null) where T : class
        {
            // Print layout elements are block references, so the class test is replaced by asking
            // whether the id resolves to an element of type T.
            if (typeof(MgPrintLayoutElementBase).IsAssignableFrom(typeof(T)))
            {
                //North Arrow, ScaleBar, Legend are symbols
                T element = selectedObjectId.GetPrintLayoutElement<MgPrintLayoutElementBase>() as T;
                if (null == element)
                    return false;
            }
            else
            {
                RXClass testClass = null;
                RXClass objectClass = selectedObjectId.ObjectClass;

                try
                {
                    testClass = RXObject.GetClass(typeof(T));
                    // RXClass values are compared because T is a managed type; the test for
                    // Viewport must come before IsDerivedFrom so clipping curves are not rejected.
                    if (testClass == RXObject.GetClass(typeof(Viewport)))
                    {
                        // A clipping curve is swapped for the viewport it clips before the class
                        // test, so the callback below receives the viewport id, not the picked
                        // curve.
                        selectedObjectId = GetViewportObjectId(selectedObjectId);
                        objectClass = selectedObjectId.ObjectClass;
                    }

                    if (!objectClass.IsDerivedFrom(testClass))
                        return false;
                }
                catch (System.Exception) // shouldn't get here unless this function is misused.
                {
                    return false;
                }
                finally
                {
                    if (null != testClass)
                        testClass.Dispose();

                    if (null != objectClass)
                        objectClass.Dispose();
                }
            }


            if (null != selectionCallback)
                return selectionCallback(selectedObjectId);

            return true;
        }

        /// <summary>
        /// Checks to see if a display map name is valid. Checks a regular expression with <>=:/\?,;*
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public static bool IsValidDisplayMapName(string name)
        {
            // Null, empty and whitespace names are invalid; surrounding blanks are trimmed before
            // matching forbidden characters.
            if (string.IsNullOrWhiteSpace(name))
                return false;

            return !invalidRegex.IsMatch(name.Trim());
        }

        /// <summary>
        /// Checks against all names of maps in the current database
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public static bool IsDuplicateDisplayMapName(string name)
        {
            AcMapMapManagementService mapManagementServices = AcMapMapManagementService.GetInstance(ActiveDocument.Database);

            // Name matching uses the map collection's own comparison.
            return mapManagementServices.Maps.Contains(name);
        }

        #endregion

        /// <summary>
        /// This string can be passed into MgColor.Color.
        /// </summary>
        public static string DefaultMapBackgroundColor { get { return MAP_DEFAULT_BG_COLOR; } }

        /// <summary>
        /// Active document is in a view with DRAWVIEWPORTSFIRST set to true.
        /// </summary>
        public static bool DrawViewportFirst
        {
            get
            {
                // Defaults to true with no document, on the Model tab, or when the layout cannot
                // be found.
                bool drawVPFirst = true;
                Document currentDocument = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
                if (null != currentDocument && !Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.TileMode)
                {
                    // get the layout
                    using (OpenCloseTransaction tr = currentDocument.Database.TransactionManager.StartOpenCloseTransaction())
                    {
                        // layoutManager is not read; GetCurrentLayoutId reads
                        // LayoutManager.Current on its own.
                        LayoutManager layoutManager = LayoutManager.Current; 
                        ObjectId currentLayoutID = Utils.GetCurrentLayoutId(currentDocument.Database);

                        if (!currentLayoutID.IsNull)
                        {
                            Layout currentLayout = tr.GetObject(currentLayoutID, OpenMode.ForRead) as Layout;
                            if (null != currentLayout)
                            {
                                drawVPFirst = currentLayout.DrawViewportsFirst;
                            }

                            // The transaction commits only when a layout id was found; otherwise
                            // disposal ends it.
                            tr.Commit();
                        }
                    }
                }

                return drawVPFirst;
            }
        }

        public static void ShowHelp(string topic)
        {
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, topic);
        }

        /// <summary>
        /// Returns a string that is not in my testName delegate. For instance, if the prefix is "Map" and 
        /// "Map" is already taken, this would return "Map (2)"
        /// </summary>
        /// <param name="prefix"></param>
        /// <returns></returns>
        public static string GetUniqueDisplayName(string prefix, Func<string, bool> testContainsName)
        {
            string name;
            // A null prefix becomes empty, so the first candidate is the empty string.
            if (string.IsNullOrEmpty(prefix))
                name = string.Empty;
            else
                name = prefix;

            // i counts up from 1; the first candidate is the bare name, then "name (2)", "name
            // (3)" and so on. The loop condition stops only if i overflows to negative, then an
            // empty string is returned.
            for (int i = 1; i > 0; i++)
            {
                string  testName =  name;

                if (1 < i)
                    testName += " (" + i.ToString() + ")";
                
                if(false == testContainsName(testName))
                    return testName;
            }

            return String.Empty;
        }

        /// <summary>
        /// Returns a map name that is not used in the current map collection. For instance, if "Map" is passed in as a string,
        /// this function will return "Map (2)" if "Map" exists in the MapCollection.
        /// </summary>
        /// <param name="prefix"></param>
        /// <returns></returns>
        public static string GetUniqueDisplayMapName(string prefix = "")
        {
            string name;
            // An empty prefix is replaced by the localized default map name.
            if (string.IsNullOrEmpty(prefix))
                name = Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.NewMapName;
            else
                name = prefix;

            AcMapMapManagementService mapManagementService = Autodesk.Gis.Map.PrintLayout.UI.Utils.GetCurrentMapManagementService();
            // With no active document there is no service and an empty name is returned.
            if (null == mapManagementService)
                return string.Empty;

            AcMapMapCollection mapCollection = mapManagementService.GetMaps();

            Func<string, bool> TestContainsName = (string testName) => 
                {
                    return mapCollection.Contains(testName);
                };

            return GetUniqueDisplayName(name, TestContainsName);
        }

        /// <summary>
        /// Reorders one of the coordinate pairs so MinX and MinY < MaxX and MaxY respectively.
        /// </summary>
        /// <param name="input"></param>
        /// <returns></returns>
        public static MgEnvelope GetValidEnvelope(MgEnvelope input)
        {
            MgCoordinate minCoordinate = input.LowerLeftCoordinate;
            MgCoordinate maxCoordinate = input.UpperRightCoordinate;

            MgEnvelope validEnvelope = new MgEnvelope(
                Math.Min(minCoordinate.GetX(), maxCoordinate.GetX()),
                Math.Min(minCoordinate.GetY(), maxCoordinate.GetY()),
                Math.Max(minCoordinate.GetX(), maxCoordinate.GetX()),
                Math.Max(minCoordinate.GetY(), maxCoordinate.GetY()));

            return validEnvelope;
        }

        /// <summary>
        /// Creates a Database (not activated) from a dwg file name
        /// </summary>
        /// <param name="dwgFileName"></param>
        /// <returns></returns>
        public static Database CreateDatabase(string dwgFileName)
        {
            if (!File.Exists(dwgFileName))
                return null;

            // The database is built without default objects and not tied to a document, so
            // ReadDwgFile fills it in full.
            Database db = new Database(false, true);
            // Opened for shared reading so a drawing open elsewhere can still be read.
            db.ReadDwgFile(dwgFileName, FileOpenMode.OpenForReadAndAllShare, true, string.Empty);

            return db;
        }

    

        /// <summary>
        /// Restrict to NorthArrow, ScaleBar, and Legend
        /// </summary>
        /// <param name="pleType"></param>
        /// <returns></returns>
        public static string GetPLEString(PrintLayoutElementType pleType)
        {
            string pleString = null;
            switch (pleType)
            {
                case PrintLayoutElementType.NorthArrow:
                    pleString = Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.NorthArrow;
                    break;
                case PrintLayoutElementType.ScaleBar:
                    pleString = Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.ScaleBar;
                    break;
                case PrintLayoutElementType.Legend:
                    pleString = Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.Legend;
                    break;
            }

            return pleString;
        }

        /// <summary>
        /// Prompt the user to select a viewport to place a new plt element
        /// </summary>
        /// <param name="pleType"></param>
        /// <returns></returns>
        public static ObjectId SelectVPForElement(PrintLayoutElementType pleType)
        {
            string prompt = string.Format(Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.SelectVPForElement, GetPLEString(pleType));
            return GetViewportObjectId(SelectEntity<Viewport>(ActiveDocument,
                prompt,
                Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.PickedEntityNotFloatingViewport));

        }

        /// <summary>
        /// Used just prior to inserting a PLE in a viewport, for instance, when association is off and user is 
        /// presented with the option to associate with an existing viewport. This function determines if there 
        /// is already an associated, linked plot layout element in the selected viewport.
        /// </summary>
        /// <param name="vpEntityId"></param>
        /// <param name="ple"></param>
        /// <returns></returns>
        public static bool HasLinkedPLE(ObjectId vpEntityId, PrintLayoutElementType ple)
        {
            bool isLinked = false;
            // A viewport with no map viewport wrapper is first associated with no map so the
            // wrapper exists and its links can be read.
            AcMapMapViewport mpsViewport = AcMapMapViewport.GetInstance(vpEntityId);
            if (null == mpsViewport)
            {
                AcMapPrintLayout.AssociateViewportWithMap(vpEntityId, null);
                mpsViewport = AcMapMapViewport.GetInstance(vpEntityId);
            }

            if (null != mpsViewport)
            {
                // Types other than north arrow, scale bar and legend stay false.
                switch (ple)
                {
                    case PrintLayoutElementType.NorthArrow:
                        isLinked = (null != mpsViewport.NorthArrow);
                        break;
                    case PrintLayoutElementType.ScaleBar:
                        isLinked = (null != mpsViewport.ScaleBars);
                        break;
                    case PrintLayoutElementType.Legend:
                        isLinked = (null != mpsViewport.Legend);
                        break;
                }
            }

            return isLinked;
        }

        /// <summary>
        /// Returns a PLT from a block reference where the block reference is NorthArrow, ScaleBar, or legend
        /// </summary>
        /// <param name="blockReferenceId"></param>
        /// <returns></returns>
        public static PrintLayoutElementType GetPrintLayoutElementTypeFromBlock(ObjectId blockReferenceId)
        {
            PrintLayoutElementType result = PrintLayoutElementType.Unknown;

            // Null ids and anything not a block reference are Unknown before the element tests
            // run.
            if (blockReferenceId.IsNull || !blockReferenceId.ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(BlockReference))))
                return result;

            // The tests run in order, and the first match decides the type.
            if (AcMapNorthArrow.IsNorthArrow(blockReferenceId))
            {
                result = PrintLayoutElementType.NorthArrow;
            }
            else if (AcMapScaleBar.IsScaleBar(blockReferenceId))
            {
                result = PrintLayoutElementType.ScaleBar;
            }
            else if (AcMapLegend.IsLegend(blockReferenceId))
            {
                result = PrintLayoutElementType.Legend;
            }

            return result;
        }


        /// <summary>
        /// Get the dpi correction value from the application
        /// </summary>
        /// <param name="logicalScaleX"></param>
        /// <param name="logicalScaleY"></param>
        /// <returns></returns>
        public static bool GetWpfWindowScaling(out double logicalScaleX, out double logicalScaleY)
        {
            logicalScaleX = logicalScaleY = double.NaN;
            try
            {
                // A throwaway window source is made only to read the device transform; it is
                // disposed at once.
                using (HwndSource source = new HwndSource(new HwndSourceParameters()))
                {
                    if(null == source.CompositionTarget)
                        return false;

                    // Composition target will contain the system DPI
                    Matrix m = source.CompositionTarget.TransformToDevice;
                    double dx = m.M11;
                    double dy = m.M22;

                    // Zero, negative and invalid factors are treated as failure and leave both
                    // outputs NaN.
                    if (!dx.IsValid() || dx <= 0 || !dy.IsValid() || dy <= 0)
                        return false;

                    logicalScaleX = dx;
                    logicalScaleY = dy;
                    return true;
                }
            }
            catch (System.Exception ) { }
            return false;
        }

        /// <summary>
        /// Validate the legend has a valid name
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public static bool InvalidLegendTitle(string name)
        {
            // Mirror of IsValidDisplayMapName: true means the title is empty or holds a forbidden
            // character.
            if (string.IsNullOrWhiteSpace(name))
                return true;

            return invalidRegex.IsMatch(name.Trim());
        }

        #region ACAD System Variable Wrappers

        /// <summary>
        /// Gets the VIEWSIZE variable divided by the height of the current viewport in pixels
        /// </summary>
        /// <returns></returns>
        public static double GetUnitsPerPixel()
        {
            double viewSize = (double)Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("VIEWSIZE");

            Point2d screenSize = (Point2d)Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("SCREENSIZE");

            // A zero screen height returns 0 rather than infinity.
            if (0 == screenSize.Y)
                return 0;

            // Example: a view 100 units tall on 500 pixels gives 0.2 units per pixel.
            return viewSize / screenSize.Y;
        }

        /// <summary>
        /// Extracts geometry for a viewport from a viewport
        /// </summary>
        /// <param name="viewport"></param>
        /// <param name="MinPt"></param>
        /// <param name="MaxPt"></param>
        /// <param name="Rotation"></param>
        /// <returns></returns>
        public static bool GetViewportGeometry(Viewport viewport, out Point2d MinPt, out Point2d MaxPt, out Matrix2d Rotation)
        {
            // Extents are flattened to XY; rotation is always identity about the center.
            MinPt = Utils.Point3dToPoint2d(viewport.GeometricExtents.MinPoint);
            MaxPt = Utils.Point3dToPoint2d(viewport.GeometricExtents.MaxPoint);
            Rotation = Matrix2d.Rotation(0, Utils.Point3dToPoint2d(viewport.CenterPoint));

            // Geometry is still filled in but false marks a non-rectangular clip, where extents
            // are only a bounding box.
            if (viewport.NonRectClipOn)
                return false;
            
            return true;
        }

        #endregion

        #region AutoCAD Geoemtry Conversions

        public static Point2d Point3dToPoint2d(Point3d point)
        {
            return new Point2d(point.X, point.Y);    
        }

        public static Point3d Point2dtoPoint3d(Point2d point)
        {
            return new Point3d(point.X, point.Y, 0);
        }

        #endregion

        #region AutoCAD Database interaction

        public static ObjectId GetViewportObjectId(ObjectId objId)
        {
            if (objId.IsNull)
                return ObjectId.Null;

            // Viewport ids pass through; every other id is treated as a possible clip boundary.
            if (objId.ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(Viewport))))
                return objId;

            return GetViewportFromClippingObject(objId);
        }

        /// <summary>
        /// Gets the custom scale from the viewport. Evaluates the custom scale given the paper space units and the AutoCAD file's coordinate system units to return
        /// a consistent scaleRatio given a single scaleFactor.
        /// </summary>
        /// <param name="viewportId"></param>
        /// <returns></returns>
        public static double GetAssociatedMapScaleRatio(ObjectId viewportId)
        {
            // A null id returns NaN, unlike the value of 1 used when units cannot be resolved.
            if (viewportId.IsNull)
                return double.NaN;

            // The ratio stays 1 when units are invalid or the paper unit is pixels.
            double scaleRatio = 1.0;

            Document adoc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;

            double viewportCustomScale;
            PlotPaperUnit viewportPaperUnits = PlotPaperUnit.Millimeters;
            using (OpenCloseTransaction tr = adoc.TransactionManager.StartOpenCloseTransaction())
            {
                Viewport viewport = (Viewport)tr.GetObject(viewportId, OpenMode.ForRead);
                viewportCustomScale = viewport.CustomScale;
                BlockTableRecord vportBTR = (BlockTableRecord)tr.GetObject(viewport.BlockId, OpenMode.ForRead);
                Layout pageLayout = (Layout)tr.GetObject(vportBTR.LayoutId, OpenMode.ForRead);
                viewportPaperUnits = pageLayout.PlotPaperUnits;
                tr.Commit();
            }

            // get the unit length of the drawing's current coordinate system
            double coordSysUnitLength = CoordinateSystemHelper.GetCurrentCoordSysUnitLength(viewportId.Database);

            // The amount to scale the paper units; for instance, paper units are mm, but autocad units are 
            // cM, then this value would be 10
            double unitScalingRatio = coordSysUnitLength * 1000.0;
            // Dividing by 25.4 gives inches per drawing unit; for meters 1000 / 25.4 ≈ 39.37.
            double inches2MapUnitRatio = unitScalingRatio / 25.4;

            // A NaN, infinite or zero unit length falls back to a ratio of 1 instead of dividing
            // by it.
            if (!unitScalingRatio.IsValid() || 0 == unitScalingRatio)
                return scaleRatio;

            // Example: a metric sheet with custom scale 0.001 and a meter system gives 0.001 /
            // 1000 = 1e-6. Pixel sheets keep the ratio 1.
            switch (viewportPaperUnits)
            {
                case PlotPaperUnit.Millimeters:
                    scaleRatio = viewportCustomScale / unitScalingRatio;
                    break;
                case PlotPaperUnit.Inches:
                    scaleRatio = viewportCustomScale / inches2MapUnitRatio;
                    break;
                case PlotPaperUnit.Pixels:
                    break;
            }

            return scaleRatio;
        }

        /// <summary>
        /// Sets the viewport scale given paper/AutoCAD coordinate system ratios and the desired scale factor.
        /// </summary>
        /// <param name="viewportId"></param>
        /// <param name="scaleRatio"></param>
        public static void SetAssociatedMapScaleRatio(ObjectId viewportId, double scaleRatio)
        {
            // Non-finite, zero and negative ratios are ignored because the factor below is their
            // reciprocal.
            if (viewportId.IsNull || !scaleRatio.IsValid() || scaleRatio <= 0.0)
                return;

            // Example: a ratio of 0.0005 gives a scale factor of 2000.
            double scaleFactor = 1.0 / scaleRatio;
            Document adoc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;

            using (OpenCloseTransaction tr = adoc.TransactionManager.StartOpenCloseTransaction())
            {
                Viewport viewport = (Viewport)tr.GetObject(viewportId, OpenMode.ForWrite);

                // Get Block table record
                BlockTableRecord vportBTR = (BlockTableRecord)tr.GetObject(viewport.BlockId, OpenMode.ForRead);

                // Set custom scale on viewport
                double viewportCustomScale = PaperspaceUtil.GetLayoutViewportCustomScale(vportBTR.LayoutId, scaleFactor);
                // Returning before Commit leaves the viewport unchanged when the helper yields an
                // invalid scale.
                if (!viewportCustomScale.IsValid())
                    return;

                viewport.CustomScale = viewportCustomScale;
                tr.Commit();
            }
        }

        /// <summary>
        /// Function will return units value for a viewport or the current mapcontainer's associated blockID's units
        /// </summary>
        /// <param name="viewportId"></param>
        /// <returns></returns>
        public static UnitsValue GetAssociatedOrCurrentMapUnits(ObjectId viewportId)
        {
            // Falls back to the current map when the viewport has no wrapper or is not associated.
            AcMapMapViewport viewport = AcMapMapViewport.GetInstance(viewportId);

            AcMapMap mapContainer = null;
            if (null != viewport && viewport.IsAssociated)
            {
                // see if associated
                mapContainer = viewport.AssociatedMap as AcMapMap;
            }
            else
            {
                // otherwise use current map container
                mapContainer = AcMapMap.GetCurrentMap();
            }

            UnitsValue units = UnitsValue.Undefined;
            // Any failure, including a null map or an unknown SRS, gives Undefined units.
            try
            {
                // based on map container's SRS, return the units; these are the newer API units
                string SRS = mapContainer.GetMapSRS();
                MgCoordinateSystemFactory factory = new MgCoordinateSystemFactory();
                MgCoordinateSystem coordinateSystem = factory.Create(SRS);
                int unitCode = coordinateSystem.GetUnitCode();
                units = GetUnitsValueFromUnitCode(unitCode);
            }
            catch (System.Exception) { }
            return units;
        }

        /// <summary>
        /// Maps a coordinate system unit code to an AutoCAD units value.
        /// See more at http://download.osgeo.org/mapguide/docs/index.html?page=MapGuideOS2.1devWP/WKT
        /// </summary>
        /// <param name="unitCode"></param>
        /// <returns></returns>
        internal static UnitsValue GetUnitsValueFromUnitCode(int unitCode)
        {
            // Codes not listed stay Undefined.
            UnitsValue blockUnits = UnitsValue.Undefined;
            switch(unitCode)
            {
                case 1:
                    blockUnits = UnitsValue.Meters;
                    break;
                case 2: 
                case 4: 
                case 5: 
                case 37: 
                case 39: 
                case 40: 
                case 43: 
                case 44: 
                case 45: 
                case 46: 
                    blockUnits = UnitsValue.Feet;
                    break;
                case 3:
                case 6:
                    blockUnits = UnitsValue.Inches;
                    break;
                case 7:
                    blockUnits = UnitsValue.Centimeters;
                    break;
                case 8:
                    blockUnits = UnitsValue.Kilometers;
                    break;
                case 9: 
                case 10: 
                case 12: 
                case 42: 
                case 47: 
                    blockUnits = UnitsValue.Yards;
                    break;
                case 11:
                case 13:
                    blockUnits = UnitsValue.Miles;
                    break;
                case 18:
                    blockUnits = UnitsValue.Decimeters;
                    break;
                case 19:
                    blockUnits = UnitsValue.Millimeters;
                    break;
                case 20:
                    blockUnits = UnitsValue.Dekameters;
                    break;
                case 21:
                    blockUnits = UnitsValue.Hectometers;
                    break;
                case 41:
                    blockUnits = UnitsValue.MicroInches;
                    break;
            }

            return blockUnits;
        }

        /// <summary>
        /// Gets block unit type from a block table record
        /// </summary>
        /// <param name="btrId"></param>
        /// <returns></returns>
        public static UnitsValue GetBlockUnits(ObjectId btrId)
        {
            UnitsValue blockUnits = UnitsValue.Undefined;
            // check for valid objectId
            if (btrId.IsNull || null == btrId.Database) return blockUnits;

            using (Transaction tr = btrId.Database.TransactionManager.StartTransaction())
            {
                BlockTableRecord btr = tr.GetObject(btrId, OpenMode.ForRead) as BlockTableRecord;
                if (null != btr)
                {
                    blockUnits = btr.Units;
                }

                tr.Commit();
            }
            return blockUnits;
        }

        /// <summary>
        /// Given either a viewport or clipping polyline objectId, return the associated viewport.
        /// </summary>
        /// <param name="oClipObjId">Should be a polyline (or potentially rectangle?) associated with a viewport.</param>
        /// <returns></returns>
        public static ObjectId GetViewportFromClippingObject(ObjectId oClipObjId)
        {
            if (oClipObjId.IsNull)
                return ObjectId.Null;

            ObjectId viewportId = ObjectId.Null;
            // open transaction on the document
            using (Transaction trans = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.TransactionManager.StartOpenCloseTransaction())
            {
                // the database viewports
                IEnumerable<ObjectId> vpIds = oClipObjId.Database.GetViewports(true).Cast<ObjectId>();
                // filter by matching clippolyline objectId
                IEnumerable<ObjectId> result = vpIds.Where((ObjectId vportId) =>
                {
                    // Each viewport in the database is opened to compare its non-rectangular clip
                    // entity with the given id; the first match wins and ObjectId.Null results
                    // when none matches.
                    return ((Viewport)trans.GetObject(vportId, OpenMode.ForRead)).NonRectClipEntityId == oClipObjId;
                });

                // Where never returns null, so FirstOrDefault always runs; it also supplies
                // ObjectId.Null for an empty match.
                if (null != result)
                    viewportId = result.FirstOrDefault<ObjectId>();

                trans.Commit();

            }

            return viewportId;
        }

        /// <summary>
        /// Status of the active selection set.
        /// </summary>
        /// <param name="objToTest"></param>
        /// <returns></returns>
        public static bool ObjectSelected(ObjectId objToTest)
        {
            // get the selection set
            PromptSelectionResult acSSPrompt = ActiveDocument.Editor.SelectImplied();
            // With no implied selection the value is null and false is returned.
            if (null == acSSPrompt || null == acSSPrompt.Value)
                return false;

            ObjectId[] ids = acSSPrompt.Value.GetObjectIds();

            var result = from id in ids
                         where id == objToTest
                         select id;
            List<ObjectId> idsFoundInSelection = result.ToList();

            return idsFoundInSelection.Count() > 0;
        }


        //--------------------------------------------------------------
        // Gets the ObjectID of the Current layout, returns Null ObjectID
        // if it fails
        public static ObjectId GetCurrentLayoutId(Database db)
        {
            LayoutManager layoutMgr = LayoutManager.Current;
            // The layout name comes from the current layout manager, so db should be the active
            // document's database.
            string strCurLayoutName = layoutMgr.CurrentLayout;
            ObjectId objectid = ObjectId.Null;

            using (Transaction trans = db.TransactionManager.StartOpenCloseTransaction())
            {
                DBDictionary layouts = (DBDictionary)trans.GetObject(db.LayoutDictionaryId, OpenMode.ForRead);
                // When the name is not in the layout dictionary the null id is returned.
                if (layouts.Contains(strCurLayoutName))
                    objectid = (ObjectId)layouts[strCurLayoutName];
                trans.Commit();
            }
            return objectid;
        }

        #endregion

        #region Conversion functions


        public static string AcadColor2String(Autodesk.AutoCAD.Colors.Color acadColor)
        {
            Autodesk.AutoCAD.Colors.ColorConverter converter = new Autodesk.AutoCAD.Colors.ColorConverter();
            return converter.ConvertToString(acadColor);
        }

        public static Autodesk.AutoCAD.Colors.Color String2AcadColor(string colorString)
        {
            Autodesk.AutoCAD.Colors.ColorConverter converter = new Autodesk.AutoCAD.Colors.ColorConverter();
            return converter.ConvertFromString(colorString) as Autodesk.AutoCAD.Colors.Color;
        }

        public static Autodesk.AutoCAD.Colors.Color AcadColor2AcadRgbColor(Autodesk.AutoCAD.Colors.Color acadColor)
        {
            // Index and by-layer colors are turned into an explicit true color with the same RGB.
            string colorString = string.Format("{0},{1},{2}", acadColor.Red, acadColor.Green, acadColor.Blue);

            Autodesk.AutoCAD.Colors.ColorConverter converter = new Autodesk.AutoCAD.Colors.ColorConverter();
            return converter.ConvertFromString(colorString) as Autodesk.AutoCAD.Colors.Color;
        }

        #endregion
    }
}
