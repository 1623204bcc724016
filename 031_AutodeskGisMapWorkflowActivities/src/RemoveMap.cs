/*
 * Workflow activity that deletes a named map from the active AutoCAD drawing's map collection. The
 * name comes from the Map property. When the activity runs inside a replicator, the replicator's
 * initial child data at this instance's index replaces that name. SubExecute then requires a
 * non-empty name and a map of that name in the document's map list. It removes the map under a
 * document lock and writes a trace message before and after the removal.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Workflow.ComponentModel;
using System.Workflow.Activities;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Services;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    /// <summary>
    /// Activity Implementation of RemoveMap.
    /// </summary>
    [ToolboxBitmap(typeof(RemoveMap), "Resources.remove_map.ico")]
    [Description("Removes a map")]
    [ToolboxItem(typeof(RemoveMapToolboxItem))]
    public class RemoveMap : Autodesk.Gis.Map.Workflow.ComponentModel.MapSequence
    {
        /// <summary>
        /// Dependency property MapProperty.
        /// </summary>
        public static DependencyProperty MapProperty = System.Workflow.ComponentModel.DependencyProperty.Register("Map", typeof(string), typeof(RemoveMap));

        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.Name = "RemoveMap";
        }

        /// <summary>
        /// Gets or sets the name of the map to be removed.
        /// </summary>

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        [BindEditorProperty(true, false, true)]
        [BindingRules(typeof(string), "Map")]
        [MapWorkflowDisplayName("Map")]
        [MapWorkflowDescription("Map")]
        [MapCategory("Required Input Parameters")]
        public string Map
        {
            get
            {
                return ((string)(base.GetValue(RemoveMap.MapProperty)));
            }
            set
            {
                base.SetValue(RemoveMap.MapProperty, value);
            }
        }

        /// <summary>
        /// Constructor of type RemoveMap class .
        /// </summary>
        public RemoveMap()
        {
            InitializeComponent();
            DisplayName = LocalizedStrings.GetString("RemoveMap");
        }

        /// <summary>
        /// Initializes the validation.
        /// </summary>
        protected override void InitializeValidation()
        {
            ActivityValidationItems validations = new ActivityValidationItems();
            // Map is listed as a required string property with the MapNameNotSet message, and it
            // is added before the base class initialises its own validation.
            validations.Items.Add(new ActivityValidationItem("Map", typeof(string), LocalizedStrings.GetString("MapNameNotSet")));
            validationInfo.RequiredProperties.Add(validations);
            base.InitializeValidation();
        }

        /// <summary>
        /// Execution method for removing a map from Autocad
        /// </summary>
        /// <param name="executionContext">The execution context.</param>
        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            var doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;

            // Inside a replicator the instance's own initial child item overrides any configured map name.
            if (this.Parent is System.Workflow.Activities.ReplicatorActivity)
            {
                var replicator = this.Parent as ReplicatorActivity;
                // Each replicated instance uses the item at its own index.
                int index = replicator.ExecutionType == ExecutionType.Parallel
                    ? new List<Activity>(replicator.DynamicActivities).IndexOf(this)
                    : replicator.CurrentIndex;
                // The bounds check leaves Map unchanged when the index is -1 or past the end of
                // the data. An index of -1 means this instance was not found among the dynamic
                // activities. A non-string item is converted to null by the as cast and is then
                // rejected by the check below.
                if (index >= 0 && index < replicator.InitialChildData.Count)
                {
                    this.Map = (replicator.InitialChildData[index] as string);
                }
            }

            // This check catches an unset property as well as an empty or non-string replicator
            // item.
            if (string.IsNullOrEmpty(this.Map))
            {
                throw new ApplicationException(LocalizedStrings.GetString("MapNameNotSet"));
            }

            var mapService = AcMapMapManagementService.GetInstance(doc.Database);
            var maps = mapService.GetMaps();
            // Existence is tested against the map list fetched once from the document's database,
            // and that same collection is used for the removal.
            if (!maps.Contains(this.Map))
            {
                throw new ApplicationException(LocalizedStrings.GetString("MapDoesNotExist"));
            }

            WriteTrace("Removing " + this.Map);
            // The document is locked because the removal changes its database. The using block
            // releases the lock on exit, even when an exception is thrown.
            using (doc.LockDocument())
            {
                var mapBase = maps.GetItem(this.Map);
                maps.Remove(mapBase);
            }
            WriteTrace("Removed " + this.Map);
        }
    }
}
