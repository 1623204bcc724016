/*
 * Reports usage waypoints through mgMLFacade. Each public reporting method first checks
 * IsMC3Enabled, then builds one mgMLWaypoint under a shared waypoint name with a single mgMLState
 * holding string attributes, and passes it to WaypointReached. SetDisplayMapWaypoint reports how
 * many display maps the document's database holds. SetLayoutWaypoint reads every paper-space
 * layout, counts its viewports and how many of them are linked to maps, and reports each layout
 * that has any viewports. SetCommandWaypoint reports a command string, and in all three reporting
 * methods any exception is caught and discarded so that reporting cannot interrupt the caller.
 */
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using MC3DotNetWrapper;


namespace Autodesk.Gis.Map.PrintLayout.UI.CIP
{
	/// <summary>
	/// Defines Print Layout Service static waypoint methods.
	/// </summary>
	class PrintLayoutServiceWP
	{
		/// <summary>
		/// Every waypoint uses this same name, and the state constant attached to it tells which
		/// kind of report it is.
		/// </summary>
		private const string PLS_Waypoint           = "MAP.PrintLayoutService";
        private const string PLS_State_Map = "MAP.PrintLayoutService.DisplayMap";
        private const string PLS_State_Layout       = "MAP.PrintLayoutService.Layout";
        private const string PLS_Attr_Map_Count     = "MAP.PrintLayoutService.DisplayMap.Count";
        private const string PLS_Attr_Layout_Name     = "MAP.PrintLayoutService.Layout.Name";
        private const string PLS_Attr_Layout_VPCount  = "MAP.PrintLayoutService.Layout.VPCount";
        private const string PLS_Attr_Layout_LinkedVPCount = "MAP.PrintLayoutService.Layout.LinkedVPCount";
        private const string PLS_State_Command        = "MAP.PrintLayoutService.Command";
        private const string PLS_Attr_CommandID       = "MAP.PrintLayoutService.CommandID";

        /// <summary>
        /// Holds what is read for one layout, so that the database transaction can close before the
        /// map viewport checks run.
        /// </summary>
        private class LayoutInfo
        {
            public string LayoutName;
            public List<ObjectId> Viewports = new List<ObjectId>();
        }

        /// <summary>
        /// For a document whose map service lists 3 maps, one waypoint is sent with the Count
        /// attribute set to "3".
        /// </summary>
        public static void SetDisplayMapWaypoint(Document document)
        {
            // Any exception here, including one from the map service or from reporting, is
            // swallowed and nothing is sent.
            try
            {
                if (!IsMC3Enabled())
                    return;

                mgMLWaypoint  waypoint = new mgMLWaypoint (PLS_Waypoint);
                mgMLState     dmState   = new mgMLState  (PLS_State_Map);
                waypoint.AddState(dmState);

                AcMapMapManagementService service = AcMapMapManagementService.GetInstance(document.Database);
                int mapCount = service.Maps.Count;
                mgMLAttribute dmAttribute = new mgMLAttribute (PLS_Attr_Map_Count, mapCount.ToString());
                dmState.AddAttribute(dmAttribute);

                mgMLFacade.WaypointReached(waypoint);
            }
            catch
            { }
        }
        
        public static void SetLayoutWaypoint(Document document)
        { 
            try
            {
                if (!IsMC3Enabled())
                    return;

                // Collected inside the transaction and used only after it is disposed; only
                // viewport ids and layout names are carried out.
                List<LayoutInfo> layoutList = new List<LayoutInfo>();

                using (Transaction transaction = document.Database.TransactionManager.StartTransaction())
                {
                    DBDictionary lays = transaction.GetObject(document.Database.LayoutDictionaryId, 
						Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead) as DBDictionary;

                    foreach (DBDictionaryEntry item in lays)
                    {
                        Layout layout = transaction.GetObject(item.Value, 
							Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead) as Layout;
                        // The model space layout is skipped, so only paper-space layouts are
                        // counted.
                        if (!layout.ModelType)
                        {
                            var layoutInfo = new LayoutInfo();
                            layoutInfo.LayoutName = layout.LayoutName;
                            foreach (ObjectId oid in layout.GetViewports())
                            {
                                var vport = transaction.GetObject(oid, 
									Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead) as Viewport;
                                // Only viewports numbered above 1 are kept, which leaves out the
                                // layout's own paper-space viewport, number 1.
                                if (vport.Number > 1)
                                {
                                    layoutInfo.Viewports.Add(oid);
                                }
                            }
                            // A layout with no kept viewports is still added here; it is filtered
                            // out by the vpCount check further down.
                            layoutList.Add(layoutInfo);
                        }
                    }
                }

                // We'll send a waypoint for each layout that has viewports
                foreach (var info in layoutList)
                {
                    int vpCount = info.Viewports.Count;
                    int linkedVPCount = 0;
                    foreach (var vportId in info.Viewports)
                    {
                        // A viewport counts as linked only when a map viewport instance exists for
                        // it and is associated. For example, a layout with 3 kept viewports, 2 of
                        // them associated, reports VPCount "3" and LinkedVPCount "2".
                        var mapVP = AcMapMapViewport.GetInstance(vportId);
                        if (mapVP != null && mapVP.IsAssociated)
                            linkedVPCount++;
                    }

                    if (vpCount > 0)
                    {
						// Create a new waypoint
						mgMLWaypoint  waypoint = new mgMLWaypoint (PLS_Waypoint);

						// Our state
						 mgMLState     layoutState = new mgMLState  (PLS_State_Layout);
						 waypoint.AddState(layoutState);

						// Attach the layout name and the viewport counts to the state
						mgMLAttribute attrLayoutName = new mgMLAttribute (PLS_Attr_Layout_Name, info.LayoutName);
						layoutState.AddAttribute(attrLayoutName);

						mgMLAttribute attrVPCount = new mgMLAttribute (PLS_Attr_Layout_VPCount, vpCount.ToString());
						layoutState.AddAttribute(attrVPCount);

						mgMLAttribute attrLinkedVPCount = new mgMLAttribute (PLS_Attr_Layout_LinkedVPCount, linkedVPCount.ToString());
						layoutState.AddAttribute(attrLinkedVPCount);

						// Report the new state
						mgMLFacade.WaypointReached(waypoint);
					}
                }
            }
            catch
            { }
        }

        public static void SetCommandWaypoint(string cmd)
        { 
            try
            {
                // A null, empty or whitespace-only command is not reported.
                if (!IsMC3Enabled() || String.IsNullOrWhiteSpace(cmd))
                    return;

                // Create a new waypoint
                mgMLWaypoint  waypoint = new mgMLWaypoint (PLS_Waypoint);

                // Our state
                mgMLState     state    = new mgMLState  (PLS_State_Command);
                waypoint.AddState(state);

                // Attach the command id to the state
                mgMLAttribute attribute = new mgMLAttribute (PLS_Attr_CommandID, cmd);
                state.AddAttribute(attribute);

                // Report the new state
                mgMLFacade.WaypointReached(waypoint);
			}
            catch
            { }
        }


        /// <summary>
        /// Reporting requires MC3 to be both initialized and active; each reporting method returns
        /// early otherwise.
        /// </summary>
        public static bool IsMC3Enabled()
        {
            return mgMLFacade.IsMC3Initialized() && mgMLFacade.IsMC3Active();
        }
    }
}
