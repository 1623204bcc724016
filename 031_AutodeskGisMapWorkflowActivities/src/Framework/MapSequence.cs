using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Workflow.Activities;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Compiler;
using System.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Resource;

namespace Autodesk.Gis.Map.Workflow.ComponentModel
{
    /// <summary>
    /// Base of the map activities: it collects the required inputs for validation, asks for inputs
    /// at run time when told to, runs the activity's own step (SubExecute) and then its children,
    /// and offers designer verbs that add follow-on activities bound to this one's outputs.
    /// </summary>
    [Designer(typeof(DefaultMapActivityDesigner), typeof(IDesigner))]
    [ActivityValidator(typeof(MapPropertyValidator))]
    public class MapSequence : SequenceActivity
    {
        /// <summary>Where the designer last drew each activity, by activity name.</summary>
        public static readonly Dictionary<string, Point> ActivityDesignerLocations = new Dictionary<string, Point>();

        protected ActivityValidationInfo validationInfo = new ActivityValidationInfo();

        public static DependencyProperty DisplayNameProperty = DependencyProperty.Register("DisplayName", typeof(string), typeof(MapSequence));

        /// <summary>The name shown on the activity's node in the designer.</summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string DisplayName
        {
            get { return (string)GetValue(DisplayNameProperty); }
            set { SetValue(DisplayNameProperty, value); }
        }

        public static DependencyProperty PromptAtRuntimeProperty = DependencyProperty.Register("PromptAtRuntime", typeof(bool), typeof(MapSequence), new PropertyMetadata(false));

        /// <summary>When set, the input editor is shown each time the activity runs.</summary>
        [MapCategory("Optional Input Parameters")]
        [MapWorkflowDisplayName("PromptAtRuntime")]
        [MapWorkflowDescription("PromptAtRuntime")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public bool PromptAtRuntime
        {
            get { return (bool)GetValue(PromptAtRuntimeProperty); }
            set { SetValue(PromptAtRuntimeProperty, value); }
        }

        /// <summary>Subclasses add their required properties, then call the base.</summary>
        protected virtual void InitializeValidation()
        {
        }

        /// <summary>Gives the activity its name and the localized display name of the given key.</summary>
        protected void InitializeActivity(string name, string displayNameKey)
        {
            CanModifyActivities = true;
            Name = name;
            CanModifyActivities = false;
            DisplayName = LocalizedStrings.GetString(displayNameKey);
        }

        /// <summary>Adds a required string property, reported with the localized message of the given key.</summary>
        protected void AddRequiredString(string propertyName, string messageKey)
        {
            ActivityValidationItems items = new ActivityValidationItems();
            items.Items.Add(new ActivityValidationItem(propertyName, typeof(string), LocalizedStrings.GetString(messageKey)));
            validationInfo.RequiredProperties.Add(items);
        }

        /// <summary>The required properties as they stand now.</summary>
        public ActivityValidationInfo GetValidationInfo()
        {
            validationInfo.RequiredProperties.Clear();
            InitializeValidation();
            return validationInfo;
        }

        protected override ActivityExecutionStatus Execute(ActivityExecutionContext executionContext)
        {
            if (PromptAtRuntime && IsInputEditorSupported())
            {
                Point location = Point.Empty;
                ActivityDesignerLocations.TryGetValue(Name, out location);
                if (!DisplayInputEditor(location))
                    throw new ApplicationException(LocalizedStrings.GetString("WorkflowStopped"));
            }
            WriteTrace("Executing");
            SubExecute(executionContext);
            return base.Execute(executionContext);
        }

        /// <summary>The activity's own step, run before its child activities.</summary>
        protected virtual void SubExecute(ActivityExecutionContext executionContext)
        {
        }

        protected virtual void WriteTrace(string message)
        {
            Trace.Indent();
            Trace.WriteLine(Name + ": " + message);
            Trace.Unindent();
        }

        public virtual bool IsInputEditorSupported()
        {
            return false;
        }

        public virtual IInputEditor GetInputEditor()
        {
            return null;
        }

        /// <summary>Shows the input editor at the given place; true when the user accepts it.</summary>
        public bool DisplayInputEditor(Point location)
        {
            IInputEditor editor = GetInputEditor();
            return editor != null && editor.ShowEditor(location);
        }

        public virtual bool ShowInputEditor()
        {
            Point location = Point.Empty;
            ActivityDesignerLocations.TryGetValue(Name, out location);
            return DisplayInputEditor(location);
        }

        /// <summary>Recomputes outputs that can be known at design time.</summary>
        public virtual void EvaluateOutputParameters()
        {
        }

        /// <summary>The parameters shown on the activity's node: each property with a display name.</summary>
        public virtual List<ParameterDisplayInfo> DisplayParameters
        {
            get
            {
                List<ParameterDisplayInfo> list = new List<ParameterDisplayInfo>();
                foreach (PropertyInfo property in GetType().GetProperties())
                {
                    MapWorkflowDisplayNameAttribute name = (MapWorkflowDisplayNameAttribute)Attribute.GetCustomAttribute(property, typeof(MapWorkflowDisplayNameAttribute));
                    if (name == null || property.GetIndexParameters().Length > 0)
                        continue;
                    ParameterDisplayInfo info = new ParameterDisplayInfo();
                    info.Name = name.DisplayName;
                    FieldInfo dpField = GetType().GetField(property.Name + "Property", BindingFlags.Public | BindingFlags.Static | BindingFlags.FlattenHierarchy);
                    DependencyProperty dp = dpField == null ? null : dpField.GetValue(null) as DependencyProperty;
                    info.IsBindingSet = dp != null && IsBindingSet(dp);
                    info.Value = info.IsBindingSet ? (object)(GetBinding(dp).Name + "." + GetBinding(dp).Path) : property.GetValue(this, null);
                    list.Add(info);
                }
                return list;
            }
        }

        /// <summary>The context-menu verbs of the activity; subclasses add theirs with AddVerbsHelper.</summary>
        public virtual List<ActivityDesignerVerb> GetVerbs()
        {
            return new List<ActivityDesignerVerb>();
        }

        /// <summary>Adds a verb that inserts an activity of the given type; only inside a designer.</summary>
        protected void AddVerbsHelper(List<ActivityDesignerVerb> list, string text, Type activityType, EventHandler handler)
        {
            IDesignerHost host = Site == null ? null : Site.GetService(typeof(IDesignerHost)) as IDesignerHost;
            ActivityDesigner designer = host == null ? null : host.GetDesigner(this) as ActivityDesigner;
            if (designer == null || !typeof(Activity).IsAssignableFrom(activityType))
                return;
            list.Add(new ActivityDesignerVerb(designer, DesignerVerbGroup.Actions, text, handler));
        }

        /// <summary>
        /// Inserts a new activity after this one, with its target property bound to this
        /// activity's property of the given name.
        /// </summary>
        protected T AddAndBindMapActivity<T>(string displayName, string sourcePropertyName, DependencyProperty targetProperty) where T : MapSequence, new()
        {
            T activity = new T();
            activity.DisplayName = displayName;
            Activity root = this;
            while (root.Parent != null) root = root.Parent;
            string baseName = typeof(T).Name;
            int n = 1;
            while (root.GetActivityByName(baseName + n, false) != null) n++;
            activity.Name = baseName + n;
            activity.SetBinding(targetProperty, new ActivityBind(Name, sourcePropertyName));

            CompositeActivity parent = Parent;
            parent.Activities.Insert(parent.Activities.IndexOf(this) + 1, activity);
            IDesignerHost host = Site == null ? null : Site.GetService(typeof(IDesignerHost)) as IDesignerHost;
            if (host != null)
                host.Container.Add(activity, activity.Name);
            return activity;
        }
    }

    /// <summary>The root of a map workflow: its activities run one after the other.</summary>
    public class MapSequentialWorkflow : SequentialWorkflowActivity
    {
        public static DependencyProperty DisplayNameProperty = DependencyProperty.Register("DisplayName", typeof(string), typeof(MapSequentialWorkflow));

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string DisplayName
        {
            get { return (string)GetValue(DisplayNameProperty); }
            set { SetValue(DisplayNameProperty, value); }
        }

        /// <summary>True for the name that stands for the map's top level (no parent group).</summary>
        public static bool IsRootGroup(string groupName)
        {
            return !string.IsNullOrEmpty(groupName) &&
                string.Equals(groupName.Trim(), LocalizedStrings.GetString("RootGroup"), StringComparison.OrdinalIgnoreCase);
        }
    }
}
