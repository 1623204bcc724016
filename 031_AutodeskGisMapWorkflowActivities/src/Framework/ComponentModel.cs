using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Compiler;
using System.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Resource;

namespace Autodesk.Gis.Map.Workflow.ComponentModel
{
    /// <summary>The category under which the designer groups a property.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Class)]
    public class MapCategoryAttribute : CategoryAttribute
    {
        public MapCategoryAttribute(string category) : base(category) { }
    }

    /// <summary>The shown name of a property, read from the localized string table by its key.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Class)]
    public class MapWorkflowDisplayNameAttribute : DisplayNameAttribute
    {
        public MapWorkflowDisplayNameAttribute(string key) : base(LocalizedStrings.GetString(key)) { Key = key; }
        public string Key { get; private set; }
    }

    /// <summary>The description of a property or activity, read from the localized string table by its key.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Class)]
    public class MapWorkflowDescriptionAttribute : DescriptionAttribute
    {
        public MapWorkflowDescriptionAttribute(string key) : base(LocalizedStrings.GetString(key)) { Key = key; }
        public string Key { get; private set; }
    }

    /// <summary>The name under which an output property is offered to later activities.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class MapWorkflowOutputDisplayNameAttribute : Attribute
    {
        public MapWorkflowOutputDisplayNameAttribute(string key) { Key = key; DisplayName = LocalizedStrings.GetString(key); }
        public string Key { get; private set; }
        public string DisplayName { get; private set; }
    }

    /// <summary>
    /// Which outputs a property may be bound to: values of the given type in the given category
    /// ("Any Category" matches all). A rule marked not bindable only names a fixed value.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
    public class BindingRulesAttribute : Attribute
    {
        public const string AnyCategory = "Any Category";
        public BindingRulesAttribute(Type type, string category) : this(type, category, true) { }
        public BindingRulesAttribute(Type type, string category, bool bindable) { Type = type; Category = category; Bindable = bindable; }
        public Type Type { get; private set; }
        public string Category { get; private set; }
        public bool Bindable { get; private set; }

        /// <summary>True when an output of the source's rule may feed a property with this rule.</summary>
        public bool Accepts(BindingRulesAttribute source)
        {
            if (source == null || !Bindable || !Type.IsAssignableFrom(source.Type)) return false;
            return Category == AnyCategory || source.Category == AnyCategory || Category == source.Category;
        }

        // The same property may carry several rules, so each instance is its own attribute.
        public override object TypeId { get { return this; } }
    }

    /// <summary>How the property editor offers binding for a property.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class BindEditorPropertyAttribute : Attribute
    {
        public bool isBindingSupportedOnEditorProperty;
        public bool isOutputOnlyProperty;
        public bool defaultBindingSupported;
        public BindEditorPropertyAttribute() { }
        public BindEditorPropertyAttribute(bool bindingSupportedOnEditor, bool outputOnly, bool defaultBinding)
        {
            isBindingSupportedOnEditorProperty = bindingSupportedOnEditor;
            isOutputOnlyProperty = outputOnly;
            defaultBindingSupported = defaultBinding;
        }
    }

    /// <summary>The toolbox tab an activity is shown in.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class ToolboxCategoryAttribute : Attribute
    {
        public ToolboxCategoryAttribute(Type category) { Category = category; }
        public Type Category { get; private set; }
    }

    /// <summary>The toolbox tab of the general-purpose activities.</summary>
    public class UtilityCategory
    {
        public static string Name { get { return LocalizedStrings.GetString("UtilityCategory"); } }
    }

    /// <summary>One required property: its name, its type and the message shown when it is not set.</summary>
    public class ActivityValidationItem
    {
        public ActivityValidationItem(string propertyName, Type propertyType, string message)
        {
            PropertyName = propertyName;
            PropertyType = propertyType;
            Message = message;
        }
        public string PropertyName { get; private set; }
        public Type PropertyType { get; private set; }
        public string Message { get; private set; }
    }

    /// <summary>A group of required properties, each of which must be set.</summary>
    public class ActivityValidationItems
    {
        private readonly List<ActivityValidationItem> items = new List<ActivityValidationItem>();
        public List<ActivityValidationItem> Items { get { return items; } }
    }

    /// <summary>What an activity requires before it can run.</summary>
    public class ActivityValidationInfo
    {
        private readonly List<ActivityValidationItems> required = new List<ActivityValidationItems>();
        public List<ActivityValidationItems> RequiredProperties { get { return required; } }
    }

    /// <summary>
    /// Reports each required property of a map activity that has neither a value nor a binding.
    /// </summary>
    public class MapPropertyValidator : CompositeActivityValidator
    {
        public const int PropertyNotSetError = 1546;

        public override ValidationErrorCollection Validate(ValidationManager manager, object obj)
        {
            ValidationErrorCollection errors = new ValidationErrorCollection(base.Validate(manager, obj));
            MapSequence activity = obj as MapSequence;
            if (activity == null)
                return errors;
            foreach (ActivityValidationItems group in activity.GetValidationInfo().RequiredProperties)
                foreach (ActivityValidationItem item in group.Items)
                    if (!IsSet(activity, item))
                        errors.Add(new ValidationError(item.Message, PropertyNotSetError, false, item.PropertyName));
            return errors;
        }

        /// <summary>Set when the property is bound, or holds a value (a non-empty one for strings and collections).</summary>
        internal static bool IsSet(Activity activity, ActivityValidationItem item)
        {
            FieldInfo field = activity.GetType().GetField(item.PropertyName + "Property", BindingFlags.Public | BindingFlags.Static | BindingFlags.FlattenHierarchy);
            DependencyProperty dp = field == null ? null : field.GetValue(null) as DependencyProperty;
            if (dp != null && activity.IsBindingSet(dp))
                return true;
            PropertyInfo property = activity.GetType().GetProperty(item.PropertyName);
            object value = property == null ? null : property.GetValue(activity, null);
            if (value == null) return false;
            if (value is string) return ((string)value).Length > 0;
            if (value is System.Collections.ICollection) return ((System.Collections.ICollection)value).Count > 0;
            return true;
        }
    }

    /// <summary>
    /// The designer of the map activities: it offers the activity's own verbs, remembers where the
    /// activity is drawn (its input editor opens there) and refreshes its outputs when it changes.
    /// </summary>
    public class DefaultMapActivityDesigner : SequenceDesigner
    {
        protected override ActivityDesignerVerbCollection Verbs
        {
            get
            {
                ActivityDesignerVerbCollection verbs = new ActivityDesignerVerbCollection();
                verbs.AddRange(base.Verbs);
                MapSequence activity = Activity as MapSequence;
                if (activity != null)
                    foreach (ActivityDesignerVerb verb in activity.GetVerbs())
                        verbs.Add(verb);
                return verbs;
            }
        }

        protected override void OnLayoutPosition(ActivityDesignerLayoutEventArgs e)
        {
            base.OnLayoutPosition(e);
            MapSequence.ActivityDesignerLocations[Activity.Name] = Location;
        }

        protected override void OnActivityChanged(ActivityChangedEventArgs e)
        {
            base.OnActivityChanged(e);
            MapSequence activity = Activity as MapSequence;
            if (activity != null)
                activity.EvaluateOutputParameters();
        }

        protected override void OnMouseDoubleClick(System.Windows.Forms.MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            MapSequence activity = Activity as MapSequence;
            if (activity != null && activity.IsInputEditorSupported())
                activity.DisplayInputEditor(Location);
        }
    }

    /// <summary>One parameter shown on an activity's node: its name, value and whether it is bound.</summary>
    public class ParameterDisplayInfo
    {
        public string Name { get; set; }
        public object Value { get; set; }
        public bool IsBindingSet { get; set; }
    }

    /// <summary>A dialog that edits an activity's inputs; true when the user accepts.</summary>
    public interface IInputEditor
    {
        bool ShowEditor(System.Drawing.Point location);
    }

    public enum YesNoEnum
    {
        NoChange,
        Yes,
        No
    }

    public enum SourceTypeEnum
    {
        SelectionSet,
        FeatureClass
    }

    /// <summary>Shows an enumeration value by its localized name (the key is the value's name).</summary>
    public static class EnumTypeConverter
    {
        public static string ConvertToString(Enum value)
        {
            if (value == null) return string.Empty;
            string name = value.ToString();
            string text = LocalizedStrings.GetString(name);
            return string.IsNullOrEmpty(text) ? name : text;
        }
    }
}

namespace Autodesk.Gis.Map.Workflow.Infrastructure
{
    /// <summary>Whether the designer offers the activity in its toolbox.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class VisibleActivityAttribute : Attribute
    {
        public VisibleActivityAttribute(bool visible) { Visible = visible; }
        public bool Visible { get; private set; }
    }
}
