/*
 * Workflow activity that creates a named map in the active AutoCAD drawing's map management
 * service, adds it to the drawing's map collection and can make it the current map. At run time
 * SubExecute copies the NewMapName input into the Map output before it touches the drawing, so
 * later activities bound to Map receive the same name. In the designer, GetVerbs offers shortcuts
 * that insert a SwitchMap or ZoomToExtents activity wired to that Map output. InitializeValidation
 * requires NewMapName to be set.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Workflow.Activities;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Design;
using System.Workflow.Runtime;

using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services;
using System.Windows.Forms;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.ApplicationServices.Core;
using Autodesk.AutoCAD.DatabaseServices;
using OSGeo.MapGuide;
using System.Drawing;
using AcadApplication = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    [Description("Add a Map")]
    [ToolboxBitmap(typeof(Autodesk.Gis.Map.Workflow.Activities.AddMap), "Resources.Add_Map.ico")]
    [ToolboxItem(typeof(Autodesk.Gis.Map.Workflow.Activities.AddMapToolboxItem))]
    public class AddMap : MapSequence
    {
        /// <summary>
        /// Defaults SwitchToNewMap to false, so a new map is only added and not made current unless
        /// the workflow sets the flag.
        /// </summary>
        public AddMap()
        {
            InitializeComponent();
            DisplayName = LocalizedStrings.GetString("AddMap");
            SwitchToNewMap = false;
        }

        /// <summary>
        /// Backing field for SwitchToNewMap; unlike NewMapName and Map, this value is kept in a
        /// plain field rather than a DependencyProperty.
        /// </summary>
        private bool switchToNewMap;

        private void InitializeComponent()
        {
            this.Name = "AddMap";
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            base.SubExecute(executionContext);
            // Map is assigned before the document lock and map creation, so the output already
            // holds the name even if a later step throws.
            Map = NewMapName;
            // Changes to a drawing's database from outside a command need a document lock, and the
            // using block releases it after the map is added and, optionally, made current. An
            // open active document is a precondition, since MdiActiveDocument is used directly.
            using (AcadApplication.DocumentManager.MdiActiveDocument.LockDocument())
            {
                Document doc = AcadApplication.DocumentManager.MdiActiveDocument;
                Database db = doc.Database;
                AcMapMapManagementService mapService = AcMapMapManagementService.GetInstance(db);
                // Creating the map and adding it to the collection returned by GetMaps are two
                // separate steps, and SetCurrentMap is called only after the Add.
                AcMapMap map = mapService.CreateNewMap(Map);
                WriteTrace("Adding a new map named " + Map);
                AcMapMapCollection maps = mapService.GetMaps();
                maps.Add(map);
                WriteTrace("Added a new map named " + Map);
                // The switch happens only after the map is in the collection, so the map made
                // current is already one of the drawing's maps.
                if (SwitchToNewMap)
                {
                    WriteTrace("Switching to " + Map + " to make it the current map");
                    mapService.SetCurrentMap(map);
                    WriteTrace("Switched to " + Map + " successfully as the current map");
                }
            }
        }

        public override List<System.Workflow.ComponentModel.Design.ActivityDesignerVerb> GetVerbs()
        {
            // Starts from the base verbs and appends two entries, each tied to the activity type
            // it inserts and to one of the handlers below.
            List<System.Workflow.ComponentModel.Design.ActivityDesignerVerb> verbs = base.GetVerbs();
            base.AddVerbsHelper(verbs, LocalizedStrings.GetString("SwitchMap"), typeof(SwitchMap), new EventHandler(OnSwitchMap));
            base.AddVerbsHelper(verbs, LocalizedStrings.GetString("ZoomToExtent"), typeof(ZoomToExtents), new EventHandler(OnZoomToExtent));
            return verbs;
        }

        private void OnSwitchMap(object sender, EventArgs e)
        {
            // Calls AddAndBindMapActivity with SwitchMap as the type argument, the localized
            // SwitchMap label, the name of this activity's Map property and
            // SwitchMap.NewMapNameProperty as the target.
            AddAndBindMapActivity<SwitchMap>(LocalizedStrings.GetString("SwitchMap"), MapProperty.ToString(), SwitchMap.NewMapNameProperty);
        }
        private void OnZoomToExtent(object sender, EventArgs e)
        {
            // Follows the same pattern for ZoomToExtents, except that the target property is its
            // MapProperty.
            AddAndBindMapActivity<ZoomToExtents>(LocalizedStrings.GetString("ZoomToExtent"), MapProperty.ToString(), ZoomToExtents.MapProperty);
        }

      
        /// <summary>
        /// The registered name NewMapName must match the string that InitializeValidation uses for
        /// the required-property check.
        /// </summary>
        public static DependencyProperty NewMapNameProperty = System.Workflow.ComponentModel.DependencyProperty.Register("NewMapName", typeof(string), typeof(AddMap));

        
        [MapWorkflowDisplayName("NewMapName")]
        [MapWorkflowDescription("NewMapName")]
        [MapCategory("Required Input Parameters")]
        [BindingRulesAttribute(typeof(string), "Map")]
        [BindEditorProperty(isBindingSupportedOnEditorProperty = true, isOutputOnlyProperty = false, defaultBindingSupported = true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public string NewMapName
        {
            get { return ((string)(base.GetValue(AddMap.NewMapNameProperty))); }
            set { base.SetValue(AddMap.NewMapNameProperty, value); }
        }
        [MapWorkflowDisplayName("SwitchToNewMap")]
        [MapWorkflowDescription("SwitchToNewMap")]
        [MapCategory("Required Input Parameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public bool SwitchToNewMap
        {
            get
            {
                return switchToNewMap;
            }
            set
            {
                switchToNewMap = value;
            }
        }

        protected override void InitializeValidation()
        {
            ActivityValidationItems items = new ActivityValidationItems();
            // Marks NewMapName as a required string and reports the MapNameNotSet message when it
            // is unset.
            items.Items.Add(new ActivityValidationItem("NewMapName", typeof(string), LocalizedStrings.GetString("MapNameNotSet")));
            validationInfo.RequiredProperties.Add(items);
            base.InitializeValidation();
        }



        /// <summary>
        /// Output property; its registered name is what MapProperty.ToString() supplies to the
        /// designer verbs above.
        /// </summary>
        public static System.Workflow.ComponentModel.DependencyProperty MapProperty = System.Workflow.ComponentModel.DependencyProperty.Register("Map", typeof(string), typeof(AddMap));

        [MapWorkflowDescription("NewMapName")]
        [BindingRules(typeof(string), "Map")]
        [MapWorkflowDisplayName("NewMapName")]
        [MapWorkflowOutputDisplayName("Map")]
        [MapCategory("OutputParameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [BindEditorProperty(isBindingSupportedOnEditorProperty = true, isOutputOnlyProperty = false, defaultBindingSupported=true)]
        [Browsable(false)]
        public string Map
        {
            get
            {
                return ((string)(base.GetValue(AddMap.MapProperty)));
            }
            set
            {
                base.SetValue(AddMap.MapProperty, value);
            }
        }
    }
}
