/*
 * Registers the map and print-layout commands of a map add-in in an AutoCAD session. Each method
 * tagged with CommandMethod prompts on the command line or shows a modal WPF dialog, checks the
 * input, and then acts on maps from the current map management service or on north arrows, scale
 * bars and legends tied to paper-space viewports. Most commands finish by passing their own name
 * constant to PrintLayoutServiceWP.SetCommandWaypoint, while early returns on cancelled or invalid
 * input skip that call. The "-" prefixed commands read their arguments as further command-line
 * strings, and object ids arrive as integers that TryParseObjectId checks against the active
 * drawing and an expected type. The commands share no fields; each one reads the active document
 * again.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI.Commands
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Globalization;
    using System.Windows;
    using OSGeo.MapGuide;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.Geometry;
    using Autodesk.AutoCAD.EditorInput;
    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.AutoCAD.Runtime;
    using Autodesk.AutoCAD.ApplicationServices.Core;

    using Autodesk.Gis.Map.Platform;
    using Autodesk.Gis.Map.Platform.Internal;
    using Autodesk.Gis.Map.PrintLayout.UI.CIP;
    using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;

    using acPlatform = Autodesk.AutoCAD.ApplicationServices.Core.Application;

    /// <summary>
    /// AutoCAD creates an instance of this class for each document to run the non-static command
    /// methods; the static ones (association, disassociation and the layer commands) run without
    /// one.
    /// </summary>
    public class Commands
    {
        #region Command group name

        /// <summary>
        /// Group under which every command in the named regions is registered; the testing commands
        /// near the end are registered without a group.
        /// </summary>
        private const string PrintLayout_COMMANDGROUP = "PrintLayoutCommands";

        #endregion

        #region External command name

        /// <summary>
        /// Associate the selected viewport with supplied map.
        /// </summary>
        public const string CMDNAME_MAPASSOCVPWITHMAP = "MAPASSOCVPWITHMAP";

        /// <summary>
        /// Disassociate the selected viewport from associated map.
        /// </summary>
        public const string CMDNAME_MAPDISASSOCVP = "MAPDISASSOCVP";

        /// <summary>
        /// Hide specified layers within selected viewport.
        /// </summary>
        public const string CMDNAME_MAPHIDELAYERSINVP = "MAPHIDELAYERSINVP";

        /// <summary>
        /// Display new map property dialog.
        /// </summary>
        public const string CMDNAME_MAPNEWMAP = "MAPNEWMAP";

        /// <summary>
        /// Display duplicate map property dialog.
        /// </summary>
        public const string CMDNAME_MAPDUPLICATEMAP = "MAPDUPLICATEMAP";

        /// <summary>
        /// Display current map property dialog.
        /// </summary>
        public const string CMDNAME_MAPEDITMAPPROPS = "MAPEDITMAPPROPS";

        /// <summary>
        /// Delete specified map.
        /// </summary>
        public const string CMDNAME_MAPDELETEMAP = "MAPDELETEMAP";

        /// <summary>
        /// Set specified map as current map.
        /// </summary>
        public const string CMDNAME_MAPSETCURRENTMAP = "MAPSETCURRENTMAP";

        /// <summary>
        /// Display all layers within selected viewport.
        /// </summary>
        public const string CMDNAME_MAPSHOWALLLAYERSINVP = "MAPSHOWALLLAYERSINVP";

        /// <summary>
        /// Update all map previews within selected viewport.
        /// </summary>
        public const string CMDNAME_MAPUPDATEMAPPREVIEWS = "MAPUPDATEMAPPREVIEWS";

        /// <summary>
        /// Create a north arrow.
        /// </summary>
        public const string CMDNAME_MAPCREATENORTHARROW = "MAPCREATENORTHARROW";

        /// <summary>
        /// Create a scale bar.
        /// </summary>
        public const string CMDNAME_MAPCREATESCALEBAR = "MAPCREATESCALEBAR";

        /// <summary>
        /// No UI version of create scale bar
        /// </summary>
        public const string CMDNAME_MAPVIEWPORTSCALE_NOUI = "-MAPVIEWPORTSCALE";

        /// <summary>
        /// Create a legend.
        /// </summary>
        public const string CMDNAME_MAPCREATELEGEND = "MAPCREATELEGEND";

        /// <summary>
        /// Show Legend properties dialog.
        /// </summary>
        public const string CMDNAME_MAPLEGENDPROPS = "MAPLEGENDPROPS";

        /// <summary>
        /// Legend properties without any user interactions.
        /// </summary>
        public const string CMDNAME_MAPLEGENDPROPS_NOUI = "-MAPLEGENDPROPS";

        /// <summary>
        /// Update legend.
        /// </summary>
        public const string CMDNAME_MAPLEGENDUPDATE = "MAPLEGENDUPDATE";

        /// <summary>
        /// Update legend without any user interactions.
        /// </summary>
        public const string CMDNAME_MAPLEGENDUPDATE_NOUI = "-MAPLEGENDUPDATE";

        /// <summary>
        /// Apply given style to given legend.
        /// </summary>
        public const string CMDNAME_MAPLEGENDSTYLE_NOUI = "-MAPLEGENDSTYLE";

        /// <summary>
        /// Update table styles and designated styles for legend.
        /// </summary>
        public const string CMDNAME_MAPUPDATELEGENDSTYLE = "MAPUPDATELEGENDSTYLE";

        /// <summary>
        /// Show legend style dialog.
        /// </summary>
        public const string CMDNAME_MAPEDITLEGENDSTYLE = "MAPEDITLEGENDSTYLE";

        /// <summary>
        /// Export legend style.
        /// </summary>
        public const string CMDNAME_MAPEXPORTLEGENDSTYLE = "MAPEXPORTLEGENDSTYLE";

        /// <summary>
        /// Export legend style.
        /// </summary>
        public const string CMDNAME_MAPEXPORTLEGENDSTYLE_NOUI = "-MAPEXPORTLEGENDSTYLE";

        /// <summary>
        /// Show legend style dialog.
        /// </summary>
        public const string CMDNAME_MAPEDITLEGENDSTYLE_ARG = "MAPEDITLEGENDSTYLE_ARG";

        /// <summary>
        /// Insert a print layout element for the specified viewport.
        /// -MAPINSERTPLE [ViewportObjectId],[PleBlockName],[PleType]
        /// </summary>
        public const string CMDNAME_MAPINSERTPLE_NOUI = "-MAPINSERTPLE";

        /// <summary>
        /// Put text on top, designated forever.
        /// </summary>
        public const string CMDNAME_MAPCLASSICDRAWORDERTEXTONTOP = "MAPCLASSICDRAWORDERTEXTONTOP";

        /// <summary>
        /// Put hatch on bottom, designated forever.
        /// </summary>
        public const string CMDNAME_MAPCLASSICDRAWORDERHATCHONBOTTOM = "MAPCLASSICDRAWORDERHATCHONBOTTOM";

        /// <summary>
        /// No UI scale baer properties command
        /// </summary>
        public const string CMDNAME_MAPSETSCALEBARPROPERTIES_NOUI = "-MAPSETSCALEBARPROPERTIES";

        #endregion

        #region Map commands

        /// <summary>
        /// UsePickSet lets objects selected before the command be read, and NoTileMode refuses the
        /// command while model space is active through TILEMODE.
        /// </summary>
        [CommandMethod(PrintLayout_COMMANDGROUP, CMDNAME_MAPASSOCVPWITHMAP, "CMDID_MAPASSOCVPWITHMAP", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public static void MapAssociateVPWithMap()
        {
            // Read before any prompt. If it is null, the user is asked to pick a viewport only
            // after the map name passes its checks, so a wrong name never leads to a viewport
            // prompt.
            var vpId = Utils.SelectedViewport();

            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            var document = acPlatform.DocumentManager.MdiActiveDocument;
            // AllowSpaces makes the space bar part of the answer instead of ending it, so map
            // names with spaces arrive as one string.
            var pso = new PromptStringOptions(Properties.Resources.SelectMap);
            pso.AllowSpaces = true;
            var pr = document.Editor.GetString(pso);
            if (pr.Status != PromptStatus.OK)
            {
                return;
            }

            string mapName = pr.StringResult;
            // A blank or whitespace-only answer ends the command silently, with no message and no
            // waypoint.
            if (string.IsNullOrWhiteSpace(mapName))
            {
                return;
            }

            var maps = mapMgmtSvc.Maps;
            // The typed name is matched against the current service's map collection. An unknown
            // name prints InvalidMapName and ends without a waypoint.
            if (!maps.Contains(mapName))
            {
                document.Editor.WriteMessage(Properties.Resources.InvalidMapName);
                return;
            }

            if (vpId.IsNull)
            {
                vpId = Utils.SelectViewport();
            }

            // Still null here means the interactive pick was cancelled or found nothing, so
            // nothing is associated.
            if (vpId.IsNull)
            {
                return;
            }

            // A viewport with no map-viewport instance yet goes through
            // AcMapPrintLayout.AssociateViewportWithMap. An existing instance only has
            // AssociatedMap replaced, so a viewport already tied to another map is pointed at this
            // one instead.
            var vp = AcMapMapViewport.GetInstance(vpId);
            var map = maps.GetItem(mapName);

            if (vp == null)
            {
                AcMapPrintLayout.AssociateViewportWithMap(vpId, map);
            }
            else
            {
                vp.AssociatedMap = map;
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPASSOCVPWITHMAP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP, CMDNAME_MAPDISASSOCVP, "CMDID_MAPDISASSOCVP", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public static void MapDisassociateVP()
        {
            // Unlike association, this command goes straight to the interactive viewport prompt
            // and does not look at a preselected viewport first.
            var vpId = Utils.SelectViewport();
            if (vpId.IsNull)
            {
                return;
            }

            // A viewport with no map-viewport instance is left as it is, but the waypoint below is
            // still recorded.
            var vp = AcMapMapViewport.GetInstance(vpId);
            if (vp != null)
            {
                vp.AssociatedMap = null;
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPDISASSOCVP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP, CMDNAME_MAPHIDELAYERSINVP, "CMDID_MAPHIDELAYERSINVP", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public static void MapHideLayersInVP()
        {
            // GetMapViewport prints its own message when the chosen viewport has no associated
            // map, so a null here needs no further output.
            var vp = GetMapViewport();
            if (vp == null)
            {
                return;
            }

            string layersName = Properties.Resources.ProvideHiddenLayers;
            var pso = new PromptStringOptions(layersName);
            pso.AllowSpaces = true;
            var document = acPlatform.DocumentManager.MdiActiveDocument;
            var pr = document.Editor.GetString(pso);
            if (pr.Status != PromptStatus.OK)
            {
                return;
            }

            string hideLayers = pr.StringResult;
            if (string.IsNullOrWhiteSpace(hideLayers))
            {
                return;
            }

            // Tokens are not trimmed and empty ones are kept: "Roads, Parcels" gives "Roads" and "
            // Parcels" with a leading space, and "A,,B" gives three entries, the middle one empty.
            var layers = hideLayers.Split(',');
            if (layers.Length == 0)
            {
                return;
            }

            // The list replaces the viewport's hidden layers as a whole. Layers hidden earlier
            // that are not named in this answer become visible again.
            vp.HiddenLayers = layers.ToList();
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPHIDELAYERSINVP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPNEWMAP,
         "CMDID_MAPNEWMAP", CommandFlags.Modal)]
        public void ShowMapNewMapDialog()
        {
            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            // A null map and an empty title put the shared property dialog in new-map mode; the
            // duplicate command reuses it with a title from resources.
            var propertyDialog = new MapPropertyDialog(null, "");
            var ret = acPlatform.ShowModalWindow(acPlatform.MainWindow.Handle, propertyDialog);
            // ShowModalWindow returns a nullable bool; only an explicit true (the dialog accepted)
            // creates a map, while false or null from cancel or close skips creation.
            if (ret != null && ret.Value == true)
            {
                // The new map is added to the collection before it gets its background colour and
                // becomes current. A null from CreateNewMap leaves everything unchanged, and the
                // waypoint is recorded in every case after the service check.
                var map = mapMgmtSvc.CreateNewMap(propertyDialog.MapName);
                if (map != null)
                {
                    var maps = mapMgmtSvc.Maps;
                    maps.Add(map);
                    map.SetBackgroundColor(propertyDialog.MapBackgroundColor);
                    mapMgmtSvc.CurrentMap = map;
                }
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPNEWMAP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPDUPLICATEMAP,
         "CMDID_MAPDUPLICATEMAP", CommandFlags.Modal)]
        public void MapDuplicateMap()
        {
            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            // Duplication works only from the current map; with none, the command ends before any
            // dialog and without a waypoint.
            var curMap = mapMgmtSvc.GetCurrentMap();
            if (curMap == null)
            {
                return;
            }

            var duplicateDialog = new MapPropertyDialog(null, Properties.Resources.MapDuplicateDlgTitle);
            // The dialog is filled in with a unique display name derived from the current map's
            // name and with its background colour, so accepting it unchanged does not produce a
            // name clash.
            duplicateDialog.MapName = Utils.GetUniqueDisplayMapName(curMap.Name);
            duplicateDialog.MapBackgroundColor = curMap.BackgroundColor;
            var ret = acPlatform.ShowModalWindow(acPlatform.MainWindow.Handle, duplicateDialog);
            if (ret != null && ret.Value == true)
            {
                // The duplicate takes its name and colour from the dialog after DuplicateMap
                // returns and then becomes current through SetCurrentMap. A cancelled dialog or a
                // null duplicate changes nothing.
                var map = mapMgmtSvc.DuplicateMap(curMap);
                if (map != null)
                {
                    map.Name = duplicateDialog.MapName;
                    map.SetBackgroundColor(duplicateDialog.MapBackgroundColor);
                    mapMgmtSvc.SetCurrentMap(map);
                }
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPDUPLICATEMAP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPEDITMAPPROPS,
         "CMDID_MAPEDITMAPPROPS", CommandFlags.Modal)]
        public void ShowMapPropertyDialog()
        {
            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            var map = mapMgmtSvc.GetCurrentMap();
            if (map == null)
            {
                return;
            }

            // The dialog receives the current map object itself, and its return value is ignored
            // here, so any edits are applied by the dialog rather than by this method.
            var mapPropDialog = new MapPropertyDialog(map, "");
            acPlatform.ShowModalWindow(acPlatform.MainWindow.Handle, mapPropDialog);
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPEDITMAPPROPS);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPDELETEMAP,
         "CMDID_MAPDELETEMAP", CommandFlags.Modal)]
        public void MapDeleteMap()
        {
            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            var document = acPlatform.DocumentManager.MdiActiveDocument;
            var pso = new PromptStringOptions(Properties.Resources.SelectMap);
            pso.AllowSpaces = true;
            var pr = document.Editor.GetString(pso);
            if (pr.Status != PromptStatus.OK)
            {
                return;
            }

            string mapName = pr.StringResult;
            if (string.IsNullOrWhiteSpace(mapName))
            {
                return;
            }

            var mapCollection = mapMgmtSvc.Maps;
            if (!mapCollection.Contains(mapName))
            {
                document.Editor.WriteMessage(Properties.Resources.InvalidMapName);
                return;
            }

            // The as cast yields null when the collection item is not an AcMapMap, and the command
            // then ends without a waypoint.
            var map = mapCollection.GetItem(mapName) as AcMapMap;
            if (map == null)
            {
                return;
            }

            // The default map is never removed: it only prints ErrorDeleteDefaultMap. Any other
            // map is removed only after a Yes in the confirmation box, and No leaves it in place.
            // The waypoint is recorded for all three outcomes.
            if (!map.IsDefault)
            {
                string confirmText = string.Format(Properties.Resources.VerifyDeleteMap, mapName);
                MessageBoxResult deleteok = MessageBox.Show(confirmText, Properties.Resources.VerifyDeleteMapCaption, MessageBoxButton.YesNo);
                if (deleteok == MessageBoxResult.Yes)
                {
                    mapCollection.Remove(map);
                }
            }
            else
            {
                document.Editor.WriteMessage(Properties.Resources.ErrorDeleteDefaultMap);
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPDELETEMAP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPSETCURRENTMAP,
         "CMDID_MAPSETCURRENTMAP", CommandFlags.Modal)]
        public void MapSetCurrentMap()
        {
            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            var document = acPlatform.DocumentManager.MdiActiveDocument;
            // Checked before prompting because Editor is read from the document. The other
            // map-name commands read it without this check.
            if (null == document)
            {
                return;
            }

            var pso = new PromptStringOptions(Properties.Resources.SelectMap);
            pso.AllowSpaces = true;
            var pr = document.Editor.GetString(pso);
            if (pr.Status != PromptStatus.OK)
            {
                return;
            }

            string mapName = pr.StringResult;
            if (string.IsNullOrWhiteSpace(mapName))
            {
                return;
            }

            var mapCollection = mapMgmtSvc.Maps;
            if (!mapCollection.Contains(mapName))
            {
                document.Editor.WriteMessage(Properties.Resources.InvalidMapName);
                return;
            }

            mapMgmtSvc.CurrentMap = mapCollection.GetItem(mapName) as AcMapMap;
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPSETCURRENTMAP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPSHOWALLLAYERSINVP,
         "CMDID_MAPSHOWALLLAYERSINVP", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public static void MapShowAllLayersInVP()
        {
            // Needs a viewport with an associated map; GetMapViewport has already reported the
            // failure otherwise.
            var vp = GetMapViewport();
            if (vp == null)
            {
                return;
            }

            // An empty list clears every hidden layer of the viewport at once, which undoes
            // MAPHIDELAYERSINVP however many layers it set.
            vp.HiddenLayers = new List<string>();
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPSHOWALLLAYERSINVP);
        }
        #endregion

        #region PrintLayout Element Commands

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPCREATENORTHARROW,
         "CMDID_MAPCREATENORTHARROW", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapCreateNorthArrow()
        {
            // Outside paper space the command ends silently, with no prompt and no waypoint.
            if (!Utils.IsInPaperSpace())
            {
                return;
            }

            string msg = string.Format(Properties.Resources.SelectBlock, Properties.Resources.NorthArrow);
            // Only a block reference can be picked; the north arrow is built on top of that
            // existing block rather than drawn new.
            var arrowId = Utils.SelectEntity<BlockReference>(Utils.ActiveDocument, msg);
            if (arrowId.IsNull)
            {
                return;
            }

            string logmsg;
            // A block that is already a north arrow ends the command here, with no linking, no
            // console output and no waypoint. If GetInstance finds no instance for it, one is
            // created first.
            if (AcMapNorthArrow.IsNorthArrow(arrowId))
            {
                logmsg = "The block reference is already a north arrow!\nIsAssociated: {0}\nLinkedViewport: {1}";
                var nth = AcMapNorthArrow.GetInstance(arrowId);

                if (nth == null)
                {
                    nth = AcMapNorthArrow.CreateInstance(arrowId);
                }

                logmsg = string.Format(logmsg, nth.IsLinkedWithViewport, nth.LinkedViewport.ToString());
                return;
            }

            // The viewport is optional: a null id skips the duplicate-link check and the linking
            // step, leaving an unlinked north arrow.
            var vpId = Utils.SelectVPForElement(PrintLayoutElementType.NorthArrow);
            if (!vpId.IsNull)
            {
                // One north arrow per viewport: if the viewport already has one linked, a message
                // is printed and the command ends before anything is created, without a waypoint.
                var linked = Utils.HasLinkedPLE(vpId, PrintLayoutElementType.NorthArrow);
                if (linked)
                {
                    msg = string.Format(Properties.Resources.ViewportHasLinkedNorthArrow);
                    Utils.WriteLine(msg);
                    return;
                }
            }

            AcMapNorthArrow arrow;
            try
            {
                // Creation and linking share one try block. If SetLinkedViewport throws, the arrow
                // stays created with its success line already printed but has no link, and the
                // waypoint is still recorded.
                arrow = AcMapNorthArrow.CreateInstance(arrowId);
                Utils.WriteLine(string.Format(Properties.Resources.SuccessfullyCreated, Properties.Resources.NorthArrow));

                if (!vpId.IsNull)
                {
                    arrow.SetLinkedViewport(vpId);
                    Utils.WriteLine(string.Format(Properties.Resources.LinkedToViewport, Properties.Resources.NorthArrow));
                }
            }
            catch (System.Exception)
            {
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPCREATENORTHARROW);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPCREATESCALEBAR,
         "CMDID_MAPCREATESCALEBAR", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapCreateScaleBar()
        {
            if (!Utils.IsInPaperSpace())
            {
                return;
            }

            string msg = string.Format(Properties.Resources.SelectBlock, Properties.Resources.ScaleBar);
            var barId = Utils.SelectEntity<BlockReference>(Utils.ActiveDocument, msg);
            if (barId.IsNull)
            {
                return;
            }

            string logmsg;
            // Same early exit as the north-arrow command, for blocks that are already scale bars.
            if (AcMapScaleBar.IsScaleBar(barId))
            {
                logmsg = "The block reference is already a scale bar!\nIsAssociated: {0}\nLinkedViewport: {1}";
                var nth = AcMapScaleBar.GetInstance(barId);

                if (nth == null)
                {
                    nth = AcMapScaleBar.CreateInstance(barId);
                }

                logmsg = string.Format(logmsg, nth.IsLinkedWithViewport, nth.LinkedViewport.ToString());
                return;
            }

            // Unlike the north-arrow command, no HasLinkedPLE check is made here, so a viewport
            // can receive a scale bar while another one is already linked to it.
            var vpId = Utils.SelectVPForElement(PrintLayoutElementType.ScaleBar);
            AcMapScaleBar bar;
            try
            {
                // As with the north arrow, a throw from SetLinkedViewport leaves the scale bar
                // created and unlinked, and the waypoint is recorded.
                bar = AcMapScaleBar.CreateInstance(barId);
                Utils.WriteLine(string.Format(Properties.Resources.SuccessfullyCreated, Properties.Resources.ScaleBar));

                if (!vpId.IsNull)
                {
                    bar.SetLinkedViewport(vpId);
                    Utils.WriteLine(string.Format(Properties.Resources.LinkedToViewport, Properties.Resources.ScaleBar));
                }
            }
            catch (System.Exception)
            {
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPCREATESCALEBAR);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPVIEWPORTSCALE_NOUI,
         "CMDID_MAPVIEWPORTSCALE_NOUI", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapViewportSetScale()
        {
            // This command records no waypoint on any path, and each failure, whether a bad
            // argument or an exception, ends it silently.
            try
            {
                // Get the viewport object Id from command line arguments
                var vpId = GetCommandArgumentObjectId<Viewport>();
                if (vpId.IsNull)
                {
                    return;
                }

                string commandLine;
                // The second argument is the scale denominator, read as a separate command-line
                // answer after the viewport id.
                if (!TryGetCommandArgumentValue(Properties.Resources.EnterScaleDenominator, out commandLine))
                {
                    return;
                }

                double scale;
                // NumberStyles.Number with the invariant culture accepts a sign, a dot decimal
                // point and comma thousands separators, so "2,500" parses as 2500 and "2500.5" as
                // 2500.5, while an exponent form such as "2.5E3" is rejected.
                if (!double.TryParse(commandLine,
                                     NumberStyles.Number,
                                     CultureInfo.InvariantCulture,
                                     out scale))
                {
                    return;
                }

                // Check for valid scale value
                if (!scale.IsValid() || scale <= 0)
                {
                    return;
                }

                var document = Utils.ActiveDocument;
                // Work happens inside an open-close transaction. Returning before Commit disposes
                // it uncommitted, so an invalid converted scale leaves the viewport untouched.
                using (var transaction = document.TransactionManager.StartOpenCloseTransaction())
                {
                    var layoutName = LayoutManager.Current.CurrentLayout;
                    // The layout is the one current in LayoutManager, not necessarily the one that
                    // owns the viewport given by id. Its id goes to the paper-space helper, which
                    // turns the denominator into the viewport CustomScale value.
                    var layoutId = LayoutManager.Current.GetLayoutId(layoutName);
                    var viewportCustomScale = ManagedInternal.Paperspace.PaperspaceUtil.GetLayoutViewportCustomScale(layoutId, scale);
                    if (!viewportCustomScale.IsValid())
                    {
                        return;
                    }

                    // The id has already passed the Viewport type check and the active-database
                    // check in TryParseObjectId, so this cast matches the object it opens.
                    var vp = (Viewport)transaction.GetObject(vpId, OpenMode.ForWrite);
                    vp.CustomScale = viewportCustomScale;
                    transaction.Commit();
                }
            }
            catch (Autodesk.AutoCAD.Runtime.Exception)
            {
            }
            catch (MgException)
            {
            }
            catch (System.Exception)
            {
            }
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPCREATELEGEND,
         "CMDID_MAPCREATELEGEND", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapCreateLegend()
        {
            if (!Utils.IsInPaperSpace())
            {
                return;
            }

            // Get legend's viewport
            var vpId = Utils.SelectVPForElement(PrintLayoutElementType.Legend);

            // Create legend entity
            var tableId = LegendHelper.CreateLegendEntity(vpId);
            // A null table id means no legend entity was made, so no legend instance is created,
            // yet the waypoint is still recorded.
            if (!tableId.IsNull)
            {
                var legend = AcMapLegend.CreateInstance(tableId);
                legend.SetLinkedViewport(vpId);
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPCREATELEGEND);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPLEGENDPROPS,
         "CMDID_MAPLEGENDPROPS", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapLegendProperties()
        {
            // Interactive selection; a null id ends the command without a waypoint.
            var legendId = Utils.SelectLegend();
            if (legendId.IsNull)
            {
                return;
            }

            // Exceptions from building or showing the dialog are caught, so the waypoint is
            // recorded even when the dialog fails.
            try
            {
                var dlg = new LegendPropertyDlg(legendId);
                acPlatform.ShowModalWindow(acPlatform.MainWindow.Handle, dlg);
            }
            catch (System.Exception)
            {
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPLEGENDPROPS);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPLEGENDPROPS_NOUI,
         "CMDID_MAPLEGENDPROPS_NOUI", CommandFlags.NoTileMode)]
        public void MapLegendPropertiesNoUI()
        {
            // The no-UI variant takes the legend as a typed integer id checked as an AcMapLegend
            // in the active drawing, but it still opens the same modal dialog as MAPLEGENDPROPS.
            var legendId = GetCommandArgumentObjectId<AcMapLegend>();
            if (legendId.IsNull)
            {
                return;
            }

            try
            {
                var dlg = new LegendPropertyDlg(legendId);
                acPlatform.ShowModalWindow(acPlatform.MainWindow.Handle, dlg);
            }
            catch (System.Exception)
            {
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPLEGENDPROPS_NOUI);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPLEGENDUPDATE,
         "CMDID_MAPLEGENDUPDATE", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapLegendUpdate()
        {
            var legendId = Utils.SelectLegend();
            if (legendId.IsNull)
            {
                return;
            }

            // Both update commands pass the same three flags to LegendHelper.UpdateLegend and
            // differ only in how the legend id is obtained.
            LegendHelper.UpdateLegend(legendId, true, false, true);
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPLEGENDUPDATE);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPLEGENDUPDATE_NOUI,
         "CMDID_MAPLEGENDUPDATE_NOUI", CommandFlags.NoTileMode)]
        public void MapLegendUpdateNoUI()
        {
            var legendId = GetCommandArgumentObjectId<AcMapLegend>();
            if (legendId.IsNull)
            {
                return;
            }

            LegendHelper.UpdateLegend(legendId, true, false, true);
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPLEGENDUPDATE_NOUI);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPLEGENDSTYLE_NOUI,
         "CMDID_MAPLEGENDSTYLE_NOUI", CommandFlags.NoTileMode)]
        public void MapLegendApplyStyleNoUI()
        {
            // Get AcMapLegend object id
            var legendId = GetCommandArgumentObjectId<AcMapLegend>();
            if (legendId.IsNull)
            {
                return;
            }

            // Get TableStyle object id
            var tsId = GetCommandArgumentObjectId<TableStyle>();
            if (tsId.IsNull)
            {
                return;
            }

            LegendHelper.ApplyLegendStyle(legendId, tsId, false, true);
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPLEGENDSTYLE_NOUI);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPUPDATELEGENDSTYLE,
         "CMDID_MAPUPDATELEGENDSTYLE", CommandFlags.NoTileMode)]
        public void MapUpdateLegendStyle()
        {
            var pso = new PromptStringOptions(Properties.Resources.UpdateLegendStyleParams);
            pso.AllowSpaces = true;
            var document = acPlatform.DocumentManager.MdiActiveDocument;
            var result = document.Editor.GetString(pso);
            if (result.Status != PromptStatus.OK)
            {
                return;
            }

            string commandLine = result.StringResult;
            if (string.IsNullOrWhiteSpace(commandLine))
            {
                return;
            }

            // Commas separate the arguments, so a style file path that contains a comma changes
            // the token count and is not read as a single path.
            var list = commandLine.Split(',');
            if (list.Length == 0)
            {
                return;
            }

            ObjectId legendId;
            string file;
            // One token such as "styles.xml" means the legend is picked interactively; two tokens
            // such as "styles.xml,2130567856" take the legend id from the second. Three or more
            // tokens end the command without a waypoint.
            if (list.Length == 1)
            {
                legendId = Utils.SelectLegend();
            }
            else if (list.Length == 2)
            {
                // The id token must be a nonzero invariant-culture integer that TryParseObjectId
                // accepts as a legend in the active drawing.
                legendId = TryParseObjectId<AcMapLegend>(list[1]);
                if (legendId.IsNull)
                {
                    return;
                }
            }
            else
            {
                return;
            }

            // The file token is passed on untrimmed and unchecked; ApplyLegendStyles receives it
            // exactly as typed.
            file = list[0];
            LegendHelper.ApplyLegendStyles(file, legendId);
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPUPDATELEGENDSTYLE);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPEDITLEGENDSTYLE,
         "CMDID_MAPEDITLEGENDSTYLE", CommandFlags.NoTileMode)]
        public void MapEditLegendStyle()
        {
            var legendId = Utils.SelectLegend();
            // IsValid is checked here and IsNull again in MapEditLegendStle_IMPL; the waypoint is
            // recorded whether or not the dialog opens.
            if (legendId.IsValid)
            {
                MapEditLegendStle_IMPL(legendId);
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPEDITLEGENDSTYLE);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPEDITLEGENDSTYLE_ARG,
         "CMDID_MAPEDITLEGENDSTYLE_ARG", CommandFlags.NoTileMode)]
        public void MapEditLegendStyleArg()
        {
            // The argument is type-checked against Table rather than AcMapLegend, so the id
            // entered here is tested as a table entity.
            var legendId = GetCommandArgumentObjectId<Table>();
            if (legendId.IsValid)
            {
                MapEditLegendStle_IMPL(legendId);
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPEDITLEGENDSTYLE_ARG);
        }

        /// <summary>
        /// Shared by the interactive and argument variants. Exceptions from the legend style dialog
        /// end it quietly, and the caller records the waypoint afterwards.
        /// </summary>
        private void MapEditLegendStle_IMPL(ObjectId legendObjectId)
        {
            if (legendObjectId.IsNull)
            {
                return;
            }

            try
            {
                // Show "Legend Style Parameterss" dialog 
                var dlg = new LegendStyleDlg(legendObjectId);

                // Show dialog
                acPlatform.ShowModalWindow(acPlatform.MainWindow.Handle, dlg);
            }
            catch (System.Exception)
            {
            }
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPEXPORTLEGENDSTYLE_NOUI,
         "CMDID_MAPEXPORTLEGENDSTYLE_NOUI", CommandFlags.Modal)]
        public void MapExportLegendStyleNoUI()
        {
            // Same Table type check as MAPEDITLEGENDSTYLE_ARG. Registered as Modal without
            // NoTileMode, so unlike most commands here it is not refused in model space.
            var legendId = GetCommandArgumentObjectId<Table>();
            if (legendId.IsValid)
            {
                LegendStyleParser.ExportLegendStyle(legendId);
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPEXPORTLEGENDSTYLE_NOUI);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPEXPORTLEGENDSTYLE,
         "CMDID_MAPEXPORTLEGENDSTYLE", CommandFlags.UsePickSet)]
        public void MapExportLegendStyle()
        {
            bool isTable = false;

            // SelectLegend receives null and false; the export runs only when the pick gives a
            // valid id.
            var legendId = Utils.SelectLegend(null, isTable);
            if (legendId.IsValid)
            {
                LegendStyleParser.ExportLegendStyle(legendId);
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPEXPORTLEGENDSTYLE);
        }

        #endregion PrintLayout Element Commands

        #region Insert PLE

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPINSERTPLE_NOUI,
         "CMDID_MAPINSERTPLE_NOUI", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapInsertPLENoUI()
        {
            // The preselected viewport may be null; it is passed to InsertPrintLayoutElement as it
            // is, and no interactive viewport prompt is made.
            var vpId = Utils.SelectedViewport();

            var pso = new PromptStringOptions(Properties.Resources.CreatePLEParams);
            pso.AllowSpaces = true;
            var document = acPlatform.DocumentManager.MdiActiveDocument;
            var pr = document.Editor.GetString(pso);
            if (pr.Status != PromptStatus.OK)
            {
                return;
            }

            string commandLine = pr.StringResult;
            if (string.IsNullOrWhiteSpace(commandLine))
            {
                return;
            }

            var list = commandLine.Split(',');
            // Exactly three comma-separated tokens are needed: source drawing, block name and element
            // type name. Any other count aborts without a waypoint.
            if (list.Length != 3)
            {
                return;
            }

            // Tokens are used untrimmed, so "Layout1, NorthArrowBlock, NorthArrow" carries leading
            // spaces into the block name and type tokens.
            var layoutName = list[0]; // LayoutName
            var pleBlockName = list[1]; // AcMapNorthArrow.NorthArrowBlockName
            var pleType = PrintLayoutElementType.Unknown; // PrintLayoutElementType.NorthArrow
            // Enum.TryParse is case-sensitive here and also accepts numeric strings, so
            // "NorthArrow" parses while "northarrow" does not. A failed parse skips insertion, but
            // the waypoint is still recorded.
            if (Enum.TryParse(list[2], out pleType))
            {
                // Exceptions from the insertion are caught so that the waypoint is still recorded.
                try
                {
                    PrintLayoutElementHelper.InsertPrintLayoutElement(layoutName, pleBlockName, pleType, vpId);
                }
                catch (System.Exception)
                {
                }
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPINSERTPLE_NOUI);
        }

        #endregion

        #region Classic Commands

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPCLASSICDRAWORDERTEXTONTOP,
         "CMDID_MAPCLASSICDRAWORDERTEXTONTOP", CommandFlags.Modal)]
        public void MapClassicDrawOrderTextOnTop()
        {
            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            // The setting belongs to the current map, so the command needs one; without it the
            // command ends silently.
            var map = mapMgmtSvc.GetCurrentMap();
            if (map == null)
            {
                return;
            }

            var document = acPlatform.DocumentManager.MdiActiveDocument;
            if (null == document)
            {
                return;
            }

            var pio = new PromptIntegerOptions(Properties.Resources.PromptDrawOrderTextOnTop);
            // The prompt default shows the map's present setting as 1 or 0, and the limits make
            // the editor refuse numbers outside 0 to 1, so pr.Value is 0 or 1 once the status is
            // OK.
            pio.DefaultValue = ((map.IsDrawOrderTextOnTop()) ? 1 : 0);
            pio.LowerLimit = 0;
            pio.UpperLimit = 1;
            var pr = document.Editor.GetInteger(pio);
            if (pr.Status != PromptStatus.OK)
            {
                return;
            }

            // 1 turns text-on-top on and 0 turns it off; a cancelled prompt leaves the map
            // unchanged and records no waypoint.
            map.SetDrawOrderTextOnTop(pr.Value == 1);
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPCLASSICDRAWORDERTEXTONTOP);
        }

        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPCLASSICDRAWORDERHATCHONBOTTOM,
         "CMDID_MAPCLASSICDRAWORDERHATCHONBOTTOM", CommandFlags.Modal)]
        public void MapClassicDrawOrderHatchOnBottom()
        {
            var mapMgmtSvc = Utils.GetCurrentMapManagementService();
            if (mapMgmtSvc == null)
            {
                return;
            }

            var map = mapMgmtSvc.GetCurrentMap();
            if (map == null)
            {
                return;
            }

            var document = acPlatform.DocumentManager.MdiActiveDocument;
            if (null == document)
            {
                return;
            }

            var pio = new PromptIntegerOptions(Properties.Resources.PromptDrawOrderHatchOnBottom);
            // Same 0/1 prompt pattern as the text command, seeded from IsDrawOrderHatchOnBottom.
            pio.DefaultValue = ((map.IsDrawOrderHatchOnBottom()) ? 1 : 0);
            pio.LowerLimit = 0;
            pio.UpperLimit = 1;
            var pr = document.Editor.GetInteger(pio);
            if (pr.Status != PromptStatus.OK)
            {
                return;
            }

            map.SetDrawOrderHatchOnBottom(pr.Value == 1);
            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPCLASSICDRAWORDERHATCHONBOTTOM);
        }

        #endregion

        #region No UI Commands

        /// <summary>
        /// Arguments come in this order: scale bar id, interactive mode as an integer, scale ratio,
        /// distance, units as an integer, and label. A missing or unparsable one returns before any
        /// change and before the waypoint, while an exception is caught and the waypoint is still
        /// recorded.
        /// </summary>
        [CommandMethod(PrintLayout_COMMANDGROUP,
         CMDNAME_MAPSETSCALEBARPROPERTIES_NOUI,
         CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapSetScaleBarPropertiesNoUI()
        {
            try
            {
                var barID = GetCommandArgumentObjectId<AcMapScaleBar>();
                // The id must pass the AcMapScaleBar type check and also be a BlockReference in
                // its runtime class; failing either ends the command.
                if (barID.IsNull || !barID.ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(BlockReference))))
                {
                    return;
                }

                // A block with no scale bar instance ends the command; this command does not
                // create one.
                var scaleBar = AcMapScaleBar.GetInstance(barID);
                if (scaleBar == null)
                {
                    return;
                }

                string commandLine;

                // Interactive Mode
                if (!TryGetCommandArgumentValue(string.Empty, out commandLine))
                {
                    return;
                }

                int intValue;
                // The integer is cast straight to ScaleBarInteractiveMode with no check that it
                // names a defined member.
                if (!int.TryParse(commandLine, out intValue))
                {
                    return;
                }

                var interactiveMode = (AcMapScaleBar.ScaleBarInteractiveMode)intValue;

                // Scale Ratio
                if (!TryGetCommandArgumentValue(string.Empty, out commandLine))
                {
                    return;
                }

                double dblValue = 1.0;
                // Parsed with the current culture, unlike the invariant culture used by
                // -MAPVIEWPORTSCALE, so the decimal separator follows the session's regional
                // settings.
                if (!double.TryParse(commandLine, out dblValue))
                {
                    return;
                }

                var mapScaleRatio = dblValue;

                // Distance
                double distance = 1.0;
                if (!TryGetCommandArgumentValue(string.Empty, out commandLine))
                {
                    return;
                }

                if (!double.TryParse(commandLine, out distance))
                {
                    return;
                }

                // Units
                if (!TryGetCommandArgumentValue(string.Empty, out commandLine))
                {
                    return;
                }

                if (!int.TryParse(commandLine, out intValue))
                {
                    return;
                }

                // The integer is cast to the AutoCAD UnitsValue enumeration as it is.
                var units = (UnitsValue)intValue;

                // Label
                if (!TryGetCommandArgumentValue(string.Empty, out commandLine))
                {
                    return;
                }

                // Blank answers are refused by TryGetCommandArgumentValue, so this command cannot
                // set an empty label. Because the argument prompt does not allow spaces, a label
                // ends at its first space.
                var label = commandLine;

                // Apply
                if (scaleBar.InteractiveMode != interactiveMode)
                {
                    scaleBar.InteractiveMode = interactiveMode;
                }

                // For a linked scale bar, the associated map scale ratio of the viewport is
                // updated first, then SetProperties stores ratio, distance, units and label on the
                // bar itself.
                if (scaleBar.IsLinkedWithViewport)
                {
                    Utils.SetAssociatedMapScaleRatio(scaleBar.LinkedViewport, mapScaleRatio);
                }

                scaleBar.SetProperties(mapScaleRatio, distance, units, label);
            }
            catch (System.Exception)
            {
            }

            PrintLayoutServiceWP.SetCommandWaypoint(CMDNAME_MAPSETSCALEBARPROPERTIES_NOUI);
        }

        #endregion

        #region For Testing

        /// <summary>
        /// Testing commands are registered by name alone, without the command group or a localized
        /// id, and record no waypoint.
        /// </summary>
        [CommandMethod("MapLinkPLE", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapLinkPLE()
        {
            var pleId = Utils.SelectEntity<BlockReference>(Utils.ActiveDocument, Properties.Resources.SelectPleToLink);
            if (pleId.IsNull)
            {
                return;
            }

            var vpId = Utils.SelectViewport();
            if (vpId.IsNull)
            {
                return;
            }

            // A viewport with no map-viewport instance is first associated with a null map so that
            // an instance exists; if one still cannot be read, the command stops.
            var vp = AcMapMapViewport.GetInstance(vpId);
            if (vp == null)
            {
                AcMapPrintLayout.AssociateViewportWithMap(vpId, null);
                vp = AcMapMapViewport.GetInstance(vpId);
                if (vp == null)
                {
                    return;
                }
            }

            // The element type comes from the block itself, so a block of an unrecognised type
            // falls through every branch and nothing is linked.
            var pleType = pleId.GetPrintLayoutElementTypeFromBlock();

            if (pleType == PrintLayoutElementType.NorthArrow)
            {
                AcMapNorthArrow nfa = AcMapNorthArrow.GetInstance(pleId);
                if (nfa == null)
                {
                    nfa = AcMapNorthArrow.CreateInstance(pleId);
                }

                // Elements already linked are left as they are. A viewport that already has a
                // north arrow refuses another and prints ViewportHasLinkedNorthArrow.
                if (nfa != null && !nfa.IsLinkedWithViewport)
                {
                    if (vp.NorthArrow != null)
                    {
                        Utils.WriteLine(Properties.Resources.ViewportHasLinkedNorthArrow);
                        return;
                    }

                    nfa.LinkedViewport = vpId;
                }
            }
            else if (pleType == PrintLayoutElementType.ScaleBar)
            {
                AcMapScaleBar sba = AcMapScaleBar.GetInstance(pleId);
                if (sba == null)
                {
                    sba = AcMapScaleBar.CreateInstance(pleId);
                }

                // Scale bars get no per-viewport check, matching MAPCREATESCALEBAR.
                if (sba != null && !sba.IsLinkedWithViewport)
                {
                    sba.LinkedViewport = vpId;
                }
            }
            else if (pleType == PrintLayoutElementType.Legend)
            {
                AcMapLegend l = AcMapLegend.GetInstance(pleId);
                if (l == null)
                {
                    l = AcMapLegend.CreateInstance(pleId);
                }

                // Legends follow the north-arrow rule: one per viewport, with
                // ViewportHasLinkedLegend printed when the slot is taken.
                if (l != null && !l.IsLinkedWithViewport)
                {
                    if (vp.Legend != null)
                    {
                        Utils.WriteLine(Properties.Resources.ViewportHasLinkedLegend);
                        return;
                    }

                    l.LinkedViewport = vpId;
                }
            }
        }

        [CommandMethod("MapUnlinkPLE", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapUnlinkPLE()
        {
            var pleId = Utils.SelectEntity<BlockReference>(Utils.ActiveDocument, Properties.Resources.SelectPleToUnlink);
            if (pleId.IsNull)
            {
                return;
            }

            var pleType = pleId.GetPrintLayoutElementTypeFromBlock();
            if (pleType == PrintLayoutElementType.NorthArrow)
            {
                AcMapNorthArrow n = AcMapNorthArrow.GetInstance(pleId);
                if (n != null && n.IsLinkedWithViewport)
                {
                    // The viewport highlight is cleared while the link still exists, before
                    // LinkedViewport is reset to ObjectId.Null. An element that is not linked is
                    // left alone and no message is printed.
                    AcMapPrintLayout.UnhighlightLinkedViewport(pleId);
                    n.LinkedViewport = ObjectId.Null;
                    return;
                }
            }
            else if (pleType == PrintLayoutElementType.ScaleBar)
            {
                AcMapScaleBar s = AcMapScaleBar.GetInstance(pleId);
                if (s != null && s.IsLinkedWithViewport)
                {
                    AcMapPrintLayout.UnhighlightLinkedViewport(pleId);
                    s.LinkedViewport = ObjectId.Null;
                    return;
                }
            }
            else if (pleType == PrintLayoutElementType.Legend)
            {
                AcMapLegend l = AcMapLegend.GetInstance(pleId);
                if (l != null && l.IsLinkedWithViewport)
                {
                    AcMapPrintLayout.UnhighlightLinkedViewport(pleId);
                    l.LinkedViewport = ObjectId.Null;
                }
            }
        }

        [CommandMethod("MapAnalyzePLE", CommandFlags.UsePickSet | CommandFlags.NoTileMode)]
        public void MapAnalyzePLE()
        {
            var pleId = Utils.SelectEntity<BlockReference>(Utils.ActiveDocument, "Select ple to analyze");
            if (pleId.IsNull)
            {
                return;
            }

            var pleType = pleId.GetPrintLayoutElementTypeFromBlock();
            // Stays false for unrecognised types and for elements with no instance, so those
            // report "IsLinked: False".
            bool isLinked = false;
            if (pleType == PrintLayoutElementType.NorthArrow)
            {
                AcMapNorthArrow n = AcMapNorthArrow.GetInstance(pleId);
                if (n != null)
                {
                    isLinked = n.IsLinkedWithViewport;
                }
            }
            else if (pleType == PrintLayoutElementType.ScaleBar)
            {
                AcMapScaleBar s = AcMapScaleBar.GetInstance(pleId);
                if (s != null)
                {
                    isLinked = s.IsLinkedWithViewport;
                }
            }
            else if (pleType == PrintLayoutElementType.Legend)
            {
                AcMapLegend l = AcMapLegend.GetInstance(pleId);
                if (l != null)
                {
                    isLinked = l.IsLinkedWithViewport;
                }
            }

            // Concatenating the bool gives "True" or "False" in the printed text.
            string logMessage = "PLE Type: " + pleType.ToString();
            logMessage += "\nIsLinked: " + isLinked;
            Utils.WriteLine(logMessage);
        }

        [CommandMethod("MAPLAYOUTTOOLBARTOGGLE", CommandFlags.Modal)]
        public void MapMiniToolbarToggle()
        {
            // Toggles on the registry's static Instance: a null instance starts the toolbar
            // registry and any other value tears it down, so two runs start it and then stop it.
            if (AcMapLayoutToolbarRegistry.Instance == null)
            {
                AcMapLayoutToolbarRegistry.Startup();
            }
            else
            {
                AcMapLayoutToolbarRegistry.TearDown();
            }
        }
        #endregion

        #region private methods

        /// <summary>
        /// Shared by the hide-layers and show-all-layers commands. It prompts for a viewport and
        /// returns null, after printing ViewportNotAssociatedWithMap, unless the viewport has an
        /// instance that reports IsAssociated.
        /// </summary>
        private static AcMapMapViewport GetMapViewport()
        {
            var vpId = Utils.SelectViewport();
            if (vpId.IsNull)
            {
                return null;
            }

            var document = acPlatform.DocumentManager.MdiActiveDocument;
            var vp = AcMapMapViewport.GetInstance(vpId);
            if (vp == null || !vp.IsAssociated)
            {
                document.Editor.WriteMessage(Properties.Resources.ViewportNotAssociatedWithMap);
                return null;
            }

            return vp;
        }

        /// <summary>
        /// Blank or whitespace answers count as failure here, so no argument read through this
        /// method can be empty.
        /// </summary>
        private bool TryGetCommandArgumentValue(string prompt, out string commandLineValue)
        {
            commandLineValue = GetCommandArgumentValue(prompt);
            return !string.IsNullOrWhiteSpace(commandLineValue);
        }

        /// <summary>
        /// Returns null when there is no active document, when the prompt is cancelled or fails, or
        /// when the prompt throws. An empty prompt text is replaced by the generic argument prompt.
        /// </summary>
        private string GetCommandArgumentValue(string prompt)
        {
            var document = acPlatform.DocumentManager.MdiActiveDocument;
            if (null == document)
            {
                return null;
            }

            try
            {
                // The GetString(string) overload does not allow spaces, so a space ends the answer
                // like Enter, and any text after it is left for the next prompt.
                var result = document.Editor.GetString(
                    string.IsNullOrWhiteSpace(prompt) ? Properties.Resources.EnterCommandArgumentGeneric : prompt);
                if (result.Status != PromptStatus.OK)
                {
                    return null;
                }

                return result.StringResult;
            }
            catch (Autodesk.AutoCAD.Runtime.Exception)
            {
            }
            catch (MgException)
            {
            }
            catch (System.Exception)
            {
            }

            return null;
        }

        /// <summary>
        /// Every id argument is prompted with EnterPleID whatever type is expected, and a cancelled
        /// prompt becomes ObjectId.Null through TryParseObjectId.
        /// </summary>
        private ObjectId GetCommandArgumentObjectId<ObjectType>() where ObjectType : class
        {
            var pleId = GetCommandArgumentValue(Properties.Resources.EnterPleID);
            return TryParseObjectId<ObjectType>(pleId);
        }

        /// <summary>
        /// Static because it needs no instance state; MAPUPDATELEGENDSTYLE also calls it on a token
        /// split out of a single answer.
        /// </summary>
        private static ObjectId TryParseObjectId<ObjectType>(string objectIdString) where ObjectType : class
        {
            if (string.IsNullOrWhiteSpace(objectIdString))
            {
                return ObjectId.Null;
            }

            try
            {
                long lObjectId;
                // The text must be a whole number in the invariant culture, optionally signed and
                // padded with whitespace; "0" is refused outright, as are "12.5" and "1,234".
                if (!long.TryParse(objectIdString, NumberStyles.Integer, CultureInfo.InvariantCulture, out lObjectId) || lObjectId == 0L)
                {
                    return ObjectId.Null;
                }

                // The number becomes the native id value of the ObjectId, so an id is meaningful
                // only within the running session that produced it.
                var objectId = new ObjectId(new IntPtr(lObjectId));
                // Ids that belong to another open drawing are rejected by the database comparison,
                // and Utils.IsExpectedElementType then confirms the requested type. Any exception,
                // including one from a missing active document, falls through to ObjectId.Null.
                if (!objectId.IsValid || objectId.IsNull ||
                    objectId.Database != acPlatform.DocumentManager.MdiActiveDocument.Database ||
                    !Utils.IsExpectedElementType<ObjectType>(objectId))
                {
                    return ObjectId.Null;
                }

                return objectId;
            }
            catch (Autodesk.AutoCAD.Runtime.Exception)
            {
            }
            catch (MgException)
            {
            }
            catch (System.Exception)
            {
            }
           
            return ObjectId.Null;
        }

        #endregion
    }
}
