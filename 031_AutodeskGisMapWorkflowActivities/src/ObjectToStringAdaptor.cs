/*
 * Defines a workflow activity that turns the value bound to its Object input into a string held in
 * its StringObject output, so the value can feed string-typed inputs. Both values are stored as
 * registered dependency properties. SubExecute runs the base step before writing the output. A
 * serializable toolbox item gives the activity its localized toolbox name.
 */
using System;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Infrastructure;
using Autodesk.Gis.Map.Workflow.Services;
using System.ComponentModel;
namespace Autodesk.Gis.Map.Workflow.Activities
{
    [ToolboxCategory(typeof(UtilityCategory))]
    [VisibleActivity(true)]
    [Description("Helps convert an Object property value to a String value")]
    [ToolboxItem(typeof(ObjectToStringAdaptorToolboxItem))]
    public partial class ObjectToStringAdaptor:MapSequence
    {
        /// <summary>
        /// Input slot typed as object, so a value of any type can be bound to it.
        /// </summary>
        public static DependencyProperty ObjectProperty = DependencyProperty.Register("Object", typeof(object), typeof(ObjectToStringAdaptor));
        public static DependencyProperty StringObjectProperty = DependencyProperty.Register("StringObject", typeof(string), typeof(ObjectToStringAdaptor));
            
        #region public

        public ObjectToStringAdaptor()
        {
            InitializeComponent();
            DisplayName = LocalizedStrings.GetString("ConvertObjectToString");
        }

        /// <summary>
        /// Example: with Object holding the integer 42, StringObject becomes "42" once the base
        /// step has finished.
        /// </summary>
        protected override void SubExecute(System.Workflow.ComponentModel.ActivityExecutionContext executionContext)
        {
            base.SubExecute(executionContext);
            // Null input yields a null string; other values use their own ToString,
            // which may give only the type name.
            StringObject = Object == null ? null : Object.ToString();
        }

        [MapCategory("Required Input Parameters")]
        [MapWorkflowDescription("InputObject")]
        [MapWorkflowDisplayName("InputObject")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [BindEditorProperty(false, false, true)]
        public object Object 
        {
            get { return GetValue(ObjectProperty); }
            set { SetValue(ObjectProperty, value); }
        }

        /// <summary>
        /// Output written only by SubExecute; it is null after a run with a null input.
        /// </summary>
        [MapCategory("OutputParameters")]
        [MapWorkflowDescription("OutputString")]
        [MapWorkflowDisplayName("OutputString")]
        [BindingRules(typeof(string), "Any Category")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string StringObject
        {
            get { return (string)GetValue(StringObjectProperty); }
            set { SetValue(StringObjectProperty, value); }
        }

        #endregion
    }

    #region Toolbox item

    [Serializable]
    public class ObjectToStringAdaptorToolboxItem : ActivityToolboxItem
    {
        
        public ObjectToStringAdaptorToolboxItem(Type type) : base(type)
        {

            DisplayName = LocalizedStrings.GetString("ConvertObjectToString");

        }

        /// <summary>
        /// Serialization constructor for deserializing the toolbox item; the base class restores
        /// its state.
        /// </summary>
        public ObjectToStringAdaptorToolboxItem(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        { }
    }
    #endregion
}
