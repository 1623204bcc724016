/*
 * Provides workflow activities that act on the host drawing's maps: removing a layer group, making
 * another map current, zooming to a map's extents, and sending a host command. The three map
 * activities derive from MapSequence. Each one keeps its input in a dependency property so it can
 * be bound to another activity's output, registers a required-string check in
 * InitializeValidation, and does its work in SubExecute, which MapSequence.Execute calls before
 * running child activities. Inputs are checked again at run time, and a missing name or map throws
 * ApplicationException with a localized message, which stops the workflow. InvokeAutoCADCommand is
 * a plain Activity that closes as soon as it has issued its command.
 */
using System;
using System.ComponentModel;
using System.Workflow.ComponentModel;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services;
using OSGeo.MapGuide;
using AcadApplication = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    /// <summary>Removes a layer group of the current map.</summary>
    [Description("Removes a group of map layers")]
    public class RemoveGroup : MapSequence
    {
        /// <summary>
        /// DisplayParameters finds this field by the property name plus "Property", so renaming
        /// either one stops the node from showing the binding.
        /// </summary>
        public static DependencyProperty GroupProperty = DependencyProperty.Register("Group", typeof(string), typeof(RemoveGroup));

        public RemoveGroup()
        {
            // Each new instance is named RemoveGroup; AddAndBindMapActivity renames inserted ones
            // to RemoveGroup1, RemoveGroup2 and so on, so names stay unique within the workflow.
            InitializeActivity("RemoveGroup", "RemoveGroup");
        }

        [MapCategory("Required Input Parameters")]
        [MapWorkflowDisplayName("Group")]
        [MapWorkflowDescription("GroupName")]
        [BindingRules(typeof(string), "Group")]
        [BindEditorProperty(true, false, true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public string Group
        {
            get { return (string)GetValue(GroupProperty); }
            set { SetValue(GroupProperty, value); }
        }

        protected override void InitializeValidation()
        {
            // The string must match the property name. GetValidationInfo clears the list before
            // each call, so validating repeatedly does not pile up duplicate entries.
            AddRequiredString("Group", "GroupNameNotSet");
            base.InitializeValidation();
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            // Checked again here because a bound value is only known at run time; null or empty
            // fails with the same message key the validation uses.
            if (string.IsNullOrEmpty(Group))
                throw new ApplicationException(LocalizedStrings.GetString("GroupNameNotSet"));
            MgLayerGroupCollection groups = AcMapMap.GetCurrentMap().GetLayerGroups();
            // An unknown group fails before the document is locked, so nothing is changed.
            if (!groups.Contains(Group))
                throw new ApplicationException(LocalizedStrings.GetString("GroupNotExist"));
            using (AcadApplication.DocumentManager.MdiActiveDocument.LockDocument())
            {
                // Remove takes the group object, so the group is looked up by name inside the
                // lock.
                groups.Remove(groups.GetItem(Group));
            }
            WriteTrace("Removed group " + Group);
        }
    }

    /// <summary>Makes the named map of the drawing the current map.</summary>
    [Description("Switches to another map")]
    public class SwitchMap : MapSequence
    {
        public static DependencyProperty NewMapNameProperty = DependencyProperty.Register("NewMapName", typeof(string), typeof(SwitchMap));

        public SwitchMap()
        {
            InitializeActivity("SwitchMap", "SwitchMap");
        }

        [MapCategory("Required Input Parameters")]
        [MapWorkflowDisplayName("Map")]
        [MapWorkflowDescription("Map")]
        [BindingRules(typeof(string), "Map")]
        [BindEditorProperty(true, false, true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public string NewMapName
        {
            get { return (string)GetValue(NewMapNameProperty); }
            set { SetValue(NewMapNameProperty, value); }
        }

        protected override void InitializeValidation()
        {
            // As in RemoveGroup, the string names the property that must be set.
            AddRequiredString("NewMapName", "MapNameNotSet");
            base.InitializeValidation();
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            if (string.IsNullOrEmpty(NewMapName))
                throw new ApplicationException(LocalizedStrings.GetString("MapNameNotSet"));
            var doc = AcadApplication.DocumentManager.MdiActiveDocument;
            // The map service belongs to the active document's database, so only maps of that
            // drawing can be chosen.
            AcMapMapManagementService mapService = AcMapMapManagementService.GetInstance(doc.Database);
            AcMapMapCollection maps = mapService.GetMaps();
            // An unknown name throws before the lock is taken, which leaves the current map as it
            // was.
            if (!maps.Contains(NewMapName))
                throw new ApplicationException(LocalizedStrings.GetString("MapDoesNotExist"));
            using (doc.LockDocument())
            {
                mapService.SetCurrentMap(maps.GetItem(NewMapName));
            }
            WriteTrace("Switched to " + NewMapName);
        }
    }

    /// <summary>Shows the whole drawing of the named map (the current map when none is named).</summary>
    [Description("Zooms to the extents of a map")]
    public class ZoomToExtents : MapSequence
    {
        public static DependencyProperty MapProperty = DependencyProperty.Register("Map", typeof(string), typeof(ZoomToExtents));

        public ZoomToExtents()
        {
            InitializeActivity("ZoomToExtents", "ZoomToExtent");
        }

        /// <summary>
        /// Optional, so there is no InitializeValidation override: an empty value zooms whatever
        /// map is current.
        /// </summary>
        [MapCategory("Optional Input Parameters")]
        [MapWorkflowDisplayName("Map")]
        [MapWorkflowDescription("Map")]
        [BindingRules(typeof(string), "Map")]
        [BindEditorProperty(true, false, true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public string Map
        {
            get { return (string)GetValue(MapProperty); }
            set { SetValue(MapProperty, value); }
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            var doc = AcadApplication.DocumentManager.MdiActiveDocument;
            // For example, Map = null skips the switch entirely, while a named map must exist or
            // the activity throws.
            if (!string.IsNullOrEmpty(Map))
            {
                AcMapMapManagementService mapService = AcMapMapManagementService.GetInstance(doc.Database);
                if (!mapService.GetMaps().Contains(Map))
                    throw new ApplicationException(LocalizedStrings.GetString("MapDoesNotExist"));
                // Switches only when the named map is not already current, which avoids taking a
                // lock for nothing.
                if (mapService.GetCurrentMap() != mapService.GetMaps().GetItem(Map))
                    using (doc.LockDocument())
                        mapService.SetCurrentMap(mapService.GetMaps().GetItem(Map));
            }
            // The underscore and dot prefixes pick the global, built-in ZOOM with its Extents
            // option. ExecuteCommand throws when there is no active document.
            ExecAcadCommandHelper.ExecuteCommand("_.ZOOM", "_E");
        }
    }

    /// <summary>
    /// Sends a host command with its parameters: through the command line (it runs once the
    /// workflow gives control back) or, without parameters, at once.
    /// </summary>
    public class InvokeAutoCADCommand : Activity
    {
        public InvokeAutoCADCommand()
        {
            Name = "InvokeAutoCADCommand";
        }

        /// <summary>
        /// Plain CLR properties rather than dependency properties, so they cannot be bound to other
        /// activities' outputs.
        /// </summary>
        public string Command { get; set; }
        public string Parameters { get; set; }
        public bool UseSendCommand { get; set; }

        protected override ActivityExecutionStatus Execute(ActivityExecutionContext executionContext)
        {
            if (UseSendCommand)
            {
                var doc = AcadApplication.DocumentManager.MdiActiveDocument;
                // For example, Command "_LINE" and Parameters "0,0 10,10" give "_LINE 0,0 10,10";
                // the trailing newline submits the line.
                string line = string.IsNullOrEmpty(Parameters) ? Command : Command + " " + Parameters;
                // Queued for the host to run after control returns, so the command has not yet run
                // when this activity closes.
                doc.SendStringToExecute(line + "\n", true, false, true);
            }
            else
            {
                // Only Command is passed on this path, and ExecuteCommand waits for it; Parameters
                // is not used.
                ExecAcadCommandHelper.ExecuteCommand(Command);
            }
            return ActivityExecutionStatus.Closed;
        }
    }
}
