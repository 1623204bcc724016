/*
 * Defines a map workflow activity that changes an existing layer group in the current map: it can
 * turn the group's visibility on or off, rename it, and move it under another group or to the top
 * level. Group, NewName and ParentGroup are registered dependency properties, so they can take
 * bound values. SubExecute first checks that the group and any named parent exist, then makes
 * every change while holding the active document's lock. A designer verb can append a RemoveGroup
 * activity tied to the same group.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Services;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Platform;
using Autodesk.AutoCAD.ApplicationServices;
using OSGeo.MapGuide;



namespace Autodesk.Gis.Map.Workflow.Activities
{
    [ToolboxItem(typeof(ChangeGroupPropertiesToolboxItem))]
    [ToolboxBitmap(typeof(ChangeGroupProperties), "Resources.ChangeGroupProperties.ico")]
    [MapWorkflowDescription("ChangeGroupProperty")]
    public partial class ChangeGroupProperties : MapSequence
    {
        #region Static DependancyProperty

        /// <summary>
        /// Backing store for Group, the name used to find the layer group in the current map's
        /// group collection.
        /// </summary>
        public static DependencyProperty GroupProperty = DependencyProperty.Register("Group", typeof(string), typeof(ChangeGroupProperties));

        /// <summary>
        /// Backing store for NewName; a null or empty value means the group keeps its current name.
        /// </summary>
        public static DependencyProperty NewNameProperty = DependencyProperty.Register("NewName", typeof(string), typeof(ChangeGroupProperties));

        /// <summary>
        /// Backing store for ParentGroup; empty leaves the parent unchanged, a root-group name
        /// moves the group to the top level, and any other name must match an existing group.
        /// </summary>
        public static DependencyProperty ParentGroupProperty = DependencyProperty.Register("ParentGroup", typeof(string), typeof(ChangeGroupProperties));
        #endregion

        public ChangeGroupProperties()
        {
            InitializeComponent();
            DisplayName = LocalizedStrings.GetString("ChangeGroupProperties");
        }

        /// <summary>
        /// Registers Group as a required string input with a localized message, then runs the base
        /// setup; NewName and ParentGroup are not registered here, so they may be left empty.
        /// </summary>
        protected override void InitializeValidation()
        {
            ActivityValidationItems items = new ActivityValidationItems();
            items.Items.Add(new ActivityValidationItem("Group", typeof(string), LocalizedStrings.GetString("GroupNameNotSet")));
            validationInfo.RequiredProperties.Add(items);
            base.InitializeValidation();
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            // All checks throw before the document is locked, so a missing group or parent leaves
            // the map unchanged.
            if (string.IsNullOrEmpty(Group))
                throw new ApplicationException(LocalizedStrings.GetString("GroupNameNotSet"));

            // The collection is read once and reused for the existence checks and to fetch both
            // the group and its new parent.
            MgLayerGroupCollection groups = AcMapMap.GetCurrentMap().GetLayerGroups();
            if (!groups.Contains(Group))
                throw new ApplicationException(LocalizedStrings.GetString("GroupNotExist"));

            //if parent group name is not null or empty, check if parent group is a valid group
            if(!string.IsNullOrEmpty(ParentGroup) && !groups.Contains(ParentGroup) && !MapSequentialWorkflow.IsRootGroup(ParentGroup))
                throw new ApplicationException(LocalizedStrings.GetString("ParentGroupNotExist"));

            var group = groups.GetItem(Group) as AcMapLayerGroup;
            // The lock covers all three changes, and the using block releases it even if a setter
            // throws.
            using (DocumentLock m_docLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument())
            {
                // Any value other than Yes or No leaves visibility as it is.
                if (Visibility == YesNoEnum.Yes)
                    group.SetVisible(true);
                else if (Visibility == YesNoEnum.No)
                    group.SetVisible(false);

                // Renaming comes before reparenting; the parent is later looked up by its own
                // name, so the rename does not affect that lookup.
                if (!string.IsNullOrEmpty(NewName))
                    group.SetName(NewName);
                //if parent group name is a root group, set the group to root group
                if (!string.IsNullOrEmpty(ParentGroup))
                {
                    // Example: with ParentGroup set to a root-group name, SetGroup(null) detaches
                    // the group so it sits at the top level; otherwise the named group, already
                    // checked to exist, becomes its parent.
                    if (MapSequentialWorkflow.IsRootGroup(ParentGroup))
                        group.SetGroup(null);
                    else
                    {
                        MgLayerGroup parent = groups.GetItem(ParentGroup);
                        group.SetGroup(parent);
                    }
                }
            }
        }

        /// <summary>
        /// Adds a RemoveGroup verb to the base class's verbs; choosing it in the designer runs
        /// OnRemoveGroup.
        /// </summary>
        public override List<ActivityDesignerVerb> GetVerbs()
        {
            List<ActivityDesignerVerb> verbs = base.GetVerbs();
            base.AddVerbsHelper(verbs, LocalizedStrings.GetString("RemoveGroup"), typeof(RemoveGroup), new EventHandler(OnRemoveGroup));
            return verbs;
        }

        private void OnRemoveGroup(object sender, EventArgs e)
        {
            // Appends a RemoveGroup activity, passing a string form of this activity's
            // GroupProperty and RemoveGroup.GroupProperty so the new activity's group can be bound
            // to the same value.
            base.AddAndBindMapActivity<RemoveGroup>(LocalizedStrings.GetString("RemoveGroup"), GroupProperty.ToString(), RemoveGroup.GroupProperty);
        }

        #region Properties of the Activity

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [MapWorkflowDisplayName("Group")]
        [MapWorkflowDescription("GroupName")]
        [MapCategory("Required Input Parameters")]
        [BindEditorProperty(true, false, true)]
        [BindingRules(typeof(string), "Group")]
        public string Group
        {
            get { return (string)GetValue(ChangeGroupProperties.GroupProperty); }
            set { SetValue(ChangeGroupProperties.GroupProperty, value); }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [MapWorkflowDisplayName("Name")]
        [MapWorkflowDescription("NewGroupName")]
        [MapCategory("Required Input Parameters")]
        [BindEditorProperty(true, false, true)]
        public string NewName
        {
            get { return (string)GetValue(ChangeGroupProperties.NewNameProperty); }
            set { SetValue(ChangeGroupProperties.NewNameProperty, value); }
        }

        [MapWorkflowDisplayName("Visible")]
        [MapWorkflowDescription("GroupVisibility")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [MapCategory("Required Input Parameters")]
        public YesNoEnum Visibility
        {
            get;
            set;
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [MapWorkflowDisplayName("Label_ParentGroupName")]
        [MapWorkflowDescription("ParentGroupName")]
        [MapCategory("Optional Input Parameters")]
        [BindEditorProperty(true, false, true)]
        [BindingRules(typeof(string), "Group")]
        [BindingRules(typeof(string), "Root Group", false)]
        public string ParentGroup
        {
            get { return (string)GetValue(ChangeGroupProperties.ParentGroupProperty); }
            set { SetValue(ChangeGroupProperties.ParentGroupProperty, value); }
        }

        #endregion

    }

    #region Toolbox item
    [Serializable]
    public class ChangeGroupPropertiesToolboxItem : ActivityToolboxItem
    {
        public ChangeGroupPropertiesToolboxItem(Type type) : base(type)
        {
            DisplayName = LocalizedStrings.GetString("ChangeGroupProperties");
        }

        /// <summary>
        /// Serialization constructor used when the toolbox item is deserialized; the base class
        /// restores its state.
        /// </summary>
        public ChangeGroupPropertiesToolboxItem(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        { }
    }
    #endregion
}
