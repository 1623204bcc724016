/*
 * Workflow activity that shows feature attributes in a modal AutoCAD dialog. The attributes come
 * either from a feature class in a connected data source or from the features in a selection set,
 * and SourceType chooses which. For FeatureClass, Id and FeatureClass name the source and class,
 * and all of its features are queried. For any other source type, each layer of SelectedFeatures
 * is read in turn. Both paths build a Features object from the reader's class definition and hand
 * it to AttributesForm. DisplayParameters also rewrites the required-property validation list to
 * match the current source type, so reading it changes what validation demands.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Compiler;
using System.Workflow.Runtime;
using System.Windows.Forms;
using System.Data;

using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Services;
using Autodesk.Gis.Map.Workflow.Services.Utilities;
using Map = Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using System.Workflow.ComponentModel.Design;
using Autodesk.AutoCAD.DatabaseServices;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    /// <summary>
    /// This class shows Feature attributes in a dialog
    /// </summary>
    /// 
    [ToolboxBitmap(typeof(ShowAttributes), "Resources.ShowAttributes.ico")]
    [Description("Shows the attributes of a layer")]
    [ToolboxItem(typeof(ShowAttributesToolboxItem))]
    public class ShowAttributes : MapSequence
    {
        // Dependency properties for this activity.
        public static DependencyProperty SelectedFeaturesProperty = DependencyProperty.Register("SelectedFeatures", typeof(OSGeo.MapGuide.MgSelectionBase), typeof(ShowAttributes));
        public static DependencyProperty FeatureClassProperty = DependencyProperty.Register("FeatureClass", typeof(string), typeof(ShowAttributes));
        public static DependencyProperty IdProperty = DependencyProperty.Register("Id", typeof(string), typeof(ShowAttributes));

        /// <summary>
        /// This is a plain field rather than a dependency property, unlike the other inputs. It
        /// therefore has no binding and is read directly by SubExecute and DisplayParameters.
        /// </summary>
        private SourceTypeEnum sourceType;
        /// <summary>
        /// Gets and sets the source type
        /// </summary>
        [Description("SourceType")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        [MapCategory("Required Input Parameters")]
        public SourceTypeEnum SourceType
        {
            get { return sourceType; }
            set { sourceType = value; }
        }

        /// <summary>
        /// The selected features whose attributes are shown.
        /// </summary>
        [MapCategory("Optional Input/Output Parameters")]
        [MapWorkflowDisplayName("SelectionSet")]
        [MapWorkflowDescription("SelectionSet")]
        [Description("Features in a selection")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [BindingRules(typeof(OSGeo.MapGuide.MgSelectionBase), "Selection Set")]
        [BindEditorProperty(false, false, true)]
        [Browsable(false)]
        public OSGeo.MapGuide.MgSelectionBase SelectedFeatures
        {
            get { return (OSGeo.MapGuide.MgSelectionBase)base.GetValue(ShowAttributes.SelectedFeaturesProperty); }
            set { base.SetValue(ShowAttributes.SelectedFeaturesProperty, value); }
        }

        /// <summary>
        /// Name of the class queried in the data source identified by Id. It is checked only when
        /// SourceType is FeatureClass.
        /// </summary>
        [MapWorkflowDescription("ShowAttibutesFeatureClassDes")]
        [MapCategory("Optional Input Parameters")]
        [MapWorkflowDisplayName("Label_FeatureClass")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [BindingRules(typeof(string), "Feature Class")]
        [BindEditorProperty(true, false, true)]
        [Browsable(false)]
        public string FeatureClass
        {
            get
            {
                return (string)base.GetValue(ShowAttributes.FeatureClassProperty);
            }
            set
            {
                base.SetValue(ShowAttributes.FeatureClassProperty, value);
            }
        }

        /// <summary>
        /// Feature source Id.
        /// </summary>
        [MapWorkflowDisplayName("Label_ConnectionId")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [MapCategory("Optional Input Parameters")]
        [MapWorkflowDescription("ShowAttributesConnectionId")]
        [BindingRules(typeof(string), "Connection ID")]
        [BindEditorProperty(false, false, true)]
        public string Id
        {
            get
            {
                // SubExecute parses this string as an MgResourceIdentifier.
                return (string)base.GetValue(ShowAttributes.IdProperty);
            }
            set
            {
                base.SetValue(ShowAttributes.IdProperty, value);
            }
        }

        /// <summary>
        /// Constructor of type ShowAttributes class .
        /// </summary>
        public ShowAttributes()
        {
            InitializeComponent();
            DisplayName = LocalizedStrings.GetString("ShowFeatureAttributes");
        }

        /// <summary>
        /// To set the editor is supported for showAttributes activity
        /// </summary>
        /// <returns></returns>
        public override bool IsInputEditorSupported()
        {
            return true;
        }

        /// <summary>
        /// Create Editor object for showAttribute activity
        /// </summary>
        /// <returns></returns>
        public override IInputEditor GetInputEditor()
        {
            // A new editor is created on each call and is given this activity instance.
            var editor = new ShowAttributesEditor(this);
            return editor;
        }

        /// <summary>
        /// To execute ShowAttribute
        /// </summary>
        /// <param name="executionContext"></param>
        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            try
            {
                // Any SourceType value other than FeatureClass, including SelectionSet, takes the
                // selection path below.
                if (SourceType == SourceTypeEnum.FeatureClass)
                {
                    // Both inputs are checked before any service call, so a missing value fails
                    // with its own message rather than with a parsing or query error.
                    if (string.IsNullOrEmpty(Id))
                        throw new ApplicationException(LocalizedStrings.GetString("ConnectionIdNotSet"));
                    if (string.IsNullOrEmpty(FeatureClass))
                        throw new ApplicationException(LocalizedStrings.GetString("FeatureClassPropertyNotSet"));

                    var resourceID = new MgResourceIdentifier(Id);

                    Util.FeatureService.GetSchemas(resourceID);

                    // Default query options set no filter, so the whole class is read.
                    MgFeatureQueryOptions options = new MgFeatureQueryOptions();
                    var featureReader = Util.FeatureService.SelectFeatures(resourceID, FeatureClass, options);

                    ShowFeatureClassAttributes(FeatureClass, featureReader);
                }
                else
                {
                    // A null selection fails. A selection whose layer collection is null or empty
                    // shows no dialog and completes normally.
                    if (SelectedFeatures == null)
                        throw new ApplicationException(LocalizedStrings.GetString("InvalidSelection"));

                    // One dialog is shown per selected layer, and because each is modal they
                    // appear one after another.
                    if (SelectedFeatures.GetLayers() != null && SelectedFeatures.GetLayers().Count > 0)
                    {
                        foreach (MgLayerBase layer in SelectedFeatures.GetLayers())
                        {
                            // Reads the features selected on this layer, using the layer's own
                            // feature class name.
                            var reader = SelectedFeatures.GetSelectedFeatures(layer, layer.FeatureClassName, false);
                            ShowLayerAttributes(layer, reader);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // Every failure, including the ApplicationExceptions thrown above, is rethrown as
                // a new ApplicationException that carries only the message. The original exception
                // type and stack trace are not kept.
                throw new ApplicationException(e.Message);
            }
        }

        /// <summary>
        /// Turns the reader's rows into a Features object tied to the layer and shows them. The
        /// form receives the layer cast to AcMapLayer, which is null for any other layer type.
        /// </summary>
        internal void ShowLayerAttributes(OSGeo.MapGuide.MgLayerBase layer, OSGeo.MapGuide.MgFeatureReader reader)
        {
            var classDef = reader.GetClassDefinition();
            var featureMeta = Utility.GetFeatures(classDef, reader);
            var features = new Features(classDef, featureMeta, layer);

            var q = new AttributesForm();
            q.SetData(features, layer as AcMapLayer);
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(q);
        }

        /// <summary>
        /// Same steps as ShowLayerAttributes but with no layer. The form receives the feature class
        /// name instead.
        /// </summary>
        internal void ShowFeatureClassAttributes(string featureClass, OSGeo.MapGuide.MgFeatureReader reader)
        {
            var classDef = reader.GetClassDefinition();
            var featureMeta = Utility.GetFeatures(classDef, reader);
            var features = new Features(classDef, featureMeta, (MgLayerBase)null);

            var q = new AttributesForm();
            q.SetData(features, featureClass);
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(q);
        }
      
        /// <summary>
        /// The collection of parameters to be displayed on the node in the beehive
        /// </summary>
        public override List<ParameterDisplayInfo> DisplayParameters
        {
            get
            {
                // The list is rebuilt on every read: the source type row comes first, then the
                // rows for the active source.
                List<ParameterDisplayInfo> infoList = new List<ParameterDisplayInfo>();

                var source = new ParameterDisplayInfo();
                source.Name = LocalizedStrings.GetString("SelectFeatures_selectType");
                source.Value = EnumTypeConverter.ConvertToString(SourceType);
                source.IsBindingSet = false;
                infoList.Add(source);

                switch (SourceType)
                {
                    case SourceTypeEnum.SelectionSet:
                        var selection = new ParameterDisplayInfo();
                        selection.Name = LocalizedStrings.GetString("SelectionSet");
                        // Value is filled from the bound source only when a binding exists;
                        // otherwise it stays unset.
                        if (GetBinding(ShowAttributes.SelectedFeaturesProperty) != null)
                        {
                            selection.Value = ((ReflectionUtils.GetPropertyValue(GetBinding(ShowAttributes.SelectedFeaturesProperty))));
                        }
                        selection.IsBindingSet = IsBindingSet(ShowAttributes.SelectedFeaturesProperty);
                        infoList.Add(selection);
                        // Clearing before adding keeps only the current source type's requirement.
                        // For example, switching from FeatureClass to SelectionSet drops the Id
                        // and FeatureClass checks.
                        this.validationInfo.RequiredProperties.Clear();
                        ActivityValidationItems validations = new ActivityValidationItems();
                        validations.Items.Add(new ActivityValidationItem("SelectedFeatures", typeof(OSGeo.MapGuide.MgSelectionBase), LocalizedStrings.GetString("SelectionSetNotSet")));
                        this.validationInfo.RequiredProperties.Add(validations);
                        break;

                    case SourceTypeEnum.FeatureClass:
                        var connectionId = new ParameterDisplayInfo();
                        connectionId.Name = LocalizedStrings.GetString("ConnectionId");
                        if (GetBinding(ShowAttributes.IdProperty) != null)
                            connectionId.Value = ReflectionUtils.GetPropertyValue(GetBinding(ShowAttributes.IdProperty));
                        connectionId.IsBindingSet = IsBindingSet(ShowAttributes.IdProperty);
                        infoList.Add(connectionId);

                        var featureClass = new ParameterDisplayInfo();
                        featureClass.Name = LocalizedStrings.GetString("FeatureClass");
                        // The feature class row shows the property value directly, whereas the
                        // connection id row is read through its binding.
                        featureClass.Value = FeatureClass;
                        featureClass.IsBindingSet = IsBindingSet(ShowAttributes.FeatureClassProperty);
                        infoList.Add(featureClass);
                        // Id and FeatureClass become the required pair, replacing any earlier
                        // SelectedFeatures requirement.
                        this.validationInfo.RequiredProperties.Clear();
                        ActivityValidationItems validationsConn = new ActivityValidationItems();
                        validationsConn.Items.Add(new ActivityValidationItem("Id", typeof(string), LocalizedStrings.GetString("ConnectionIdNotSet")));
                        validationsConn.Items.Add(new ActivityValidationItem("FeatureClass", typeof(string), LocalizedStrings.GetString("FeatureClassPropertyNotSet")));
                        this.validationInfo.RequiredProperties.Add(validationsConn);
                        break;

                    // For any other source type, the validation list is left as it was.
                    default:
                        break;
                }
                return infoList;
            }
        }

        /// <summary>
        /// CanModifyActivities is switched on only around the name assignment and reset afterwards.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "ShowAttributes";
            this.CanModifyActivities = false;
        }
    }

    /// <summary>
    /// It can be used to customize the creation of a new ShowAttributes Workflow Activity.
    /// </summary>
    public class ShowAttributesToolboxItem : ActivityToolboxItem
    {
        /// <summary>
        ///    Default constructor.
        /// </summary>
        /// <param name="type">The type.</param>
        public ShowAttributesToolboxItem(Type type)
            : base(type)
        {
            // The toolbox entry uses the same localized label as the activity's display name.
            DisplayName = LocalizedStrings.GetString("ShowFeatureAttributes");
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ShowAttributesToolboxItem"/> class.
        /// </summary>
        /// <param name="info">The info.</param>
        /// <param name="context">The context.</param>
        public ShowAttributesToolboxItem(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }
    }
}
