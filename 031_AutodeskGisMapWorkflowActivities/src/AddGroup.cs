/*
 * Adds a named layer group to the current map when a workflow runs, and gives the designer
 * shortcuts for adding follow-up group activities. SubExecute reads the GroupName dependency
 * property, leaves the map unchanged if a group of that name already exists, and otherwise creates
 * the group while holding a lock on the active document. The designer verbs each insert a new
 * activity, passing this activity's GroupName property and the new activity's Group property to
 * AddAndBindMapActivity.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Workflow.Resource;
using System.Workflow.ComponentModel;
using System.Collections.Generic;
using System.Diagnostics;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Workflow.Services;
using OSGeo.MapGuide;
using System.Workflow.ComponentModel.Compiler;
using AcMapApplication = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    /// <summary>
    /// Workflow activity with a single input, the group name. The attributes attach the designer,
    /// toolbox entry and validator that check the required properties registered in
    /// InitializeValidation.
    /// </summary>
    [Designer(typeof(DefaultMapActivityDesigner), typeof(IDesigner))]
    [ToolboxBitmap(typeof(AddGroup), "Resources.Add_Group.ico")]
    [Description("Adds a group for map layers")]
    [ToolboxItem(typeof(AddGroupToolboxItem))]
    [ActivityValidator(typeof(MapPropertyValidator))]
    public class AddGroup : MapSequence
    {
        #region Dependency Properties
        /// <summary>
        /// Backing store for GroupName; a dependency property is what lets the designer bind the
        /// value to other activities instead of fixing it as a literal.
        /// </summary>
        public static DependencyProperty GroupNameProperty = DependencyProperty.Register("GroupName", typeof(string), typeof(AddGroup));
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [MapCategory("Required Input/Output Parameters")]
        [MapWorkflowOutputDisplayName("Group")]
        [BindingRules(typeof(string), "Group")]
        [BindEditorProperty(true, false, true)]
        [MapWorkflowDisplayName("GroupName")]
        [MapWorkflowDescription("GroupName")]
        public string GroupName
        {
            get { return (string)GetValue(GroupNameProperty); }
            set { SetValue(GroupNameProperty, value); }
        }
        #endregion

        #region Constructors
        public AddGroup()
        {
            InitializeComponent();
            this.DisplayName = LocalizedStrings.GetString("AddGroup");
        }
        #endregion

        #region Designer
        /// <summary>
        /// Workflow Foundation only lets a composite activity's structure change while
        /// CanModifyActivities is true, so it is switched on only for the duration of setup.
        /// </summary>
        [DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "AddGroup";
            this.CanModifyActivities = false;
        }
        #endregion

        #region Methods
        protected override void InitializeValidation()
        {
            // Adds GroupName as a required string so validation reports the localized "not set"
            // message before the workflow runs.
            ActivityValidationItems required = new ActivityValidationItems();
            required.Items.Add(new ActivityValidationItem("GroupName", typeof(string), LocalizedStrings.GetString("GroupNameNotSet")));
            validationInfo.RequiredProperties.Add(required);

            base.InitializeValidation();
        }

        /// <summary>
        /// Adding a name that already exists is a no-op rather than an error, so running the
        /// workflow twice leaves one group.
        /// </summary>
        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            MgLayerGroupCollection group = AcMapMap.GetCurrentMap().GetLayerGroups();

            if (!string.IsNullOrEmpty(this.GroupName))
            {
                if (!group.Contains(this.GroupName))
                {
                    // The map is changed inside a document lock, released by the using block even
                    // if Add throws.
                    using (AcMapApplication.DocumentManager.MdiActiveDocument.LockDocument())
                    {
                        AcMapLayerGroup mapLayerGrp = new AcMapLayerGroup(this.GroupName);
                        group.Add(mapLayerGrp);
                    }
                }
            }
            else
            {
                // An empty or null name fails at run time with the same message validation uses.
                throw new ApplicationException(LocalizedStrings.GetString("GroupNameNotSet"));
            }
        }

        // this method is invoke when user right clicks on the activity and bring up context sensitive menu
        public override List<System.Workflow.ComponentModel.Design.ActivityDesignerVerb> GetVerbs()
        {
            // Starts from the base verbs and appends two entries, one to change the group's
            // properties and one to remove it.
            List<System.Workflow.ComponentModel.Design.ActivityDesignerVerb> list = base.GetVerbs();
            AddVerbsHelper(list, LocalizedStrings.GetString("ChangeGroupProperties"), typeof(ChangeGroupProperties), new EventHandler(OnChangeGroupProperties));
            AddVerbsHelper(list, LocalizedStrings.GetString("RemoveGroup"), typeof(RemoveGroup), new EventHandler(OnRemoveGroup));

            return (list);
        }

        private void OnChangeGroupProperties(object sender, EventArgs e)
        {
            // Hands AddAndBindMapActivity the localized title, this activity's GroupName property
            // and the target activity's Group property.
            AddAndBindMapActivity<ChangeGroupProperties>(LocalizedStrings.GetString("ChangeGroupProperties"), GroupNameProperty.ToString(), ChangeGroupProperties.GroupProperty);
        }

        private void OnRemoveGroup(object sender, EventArgs e)
        {
            AddAndBindMapActivity<RemoveGroup>(LocalizedStrings.GetString("RemoveGroup"), GroupNameProperty.ToString(), RemoveGroup.GroupProperty);
        }
        #endregion
    }
}
