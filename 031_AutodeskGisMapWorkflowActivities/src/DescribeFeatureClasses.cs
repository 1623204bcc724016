/*
 * Workflow activity that lists the feature classes of a data connection into the FeatureClassNames
 * output. At run time SubExecute reads schemas and classes through the MapGuide feature service,
 * using the resource identifier in Id, and produces entries of the form schema:class. At design
 * time EvaluateOutputParameters fills the same list. If Id is bound to a ConnectToFdoDataStore
 * activity, it opens an FDO connection from that activity's provider and settings; otherwise it
 * uses the feature service with the literal Id. Both paths empty the existing list before adding,
 * and the Id requirement in validation is dropped when PromptAtRuntime is set.
 */
using System;
using System.Workflow.Activities;
using System.Workflow.ComponentModel;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Drawing;
using System.Workflow.ComponentModel.Design;

using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services;
using OSGeo.FDO;
using OSGeo.FDO.Commands;
using OSGeo.FDO.Connections;
using OSGeo.FDO.Commands.Schema;
using OSGeo.FDO.Schema;
using OSGeo.FDO.Common;
using OSGeo.FDO.Connections.Capabilities;
using Autodesk.Gis.Map.Platform.Utils;
using OSGeo.MapGuide;
using OSGeo.FDO.ClientServices;
using OSGeo.FDO.Commands.Feature;
using Autodesk.AutoCAD.ApplicationServices.Core;
using AcadApplication = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    [ToolboxBitmap(typeof(Autodesk.Gis.Map.Workflow.Activities.DescribeFeatureClasses), "Resources.provide_a_list_of_feature_classes.ico")]
    [ToolboxItem(typeof(Autodesk.Gis.Map.Workflow.Activities.DescribeFeatureClassesToolboxItem))]
    [Description("Describe Feature Classes")]
    public class DescribeFeatureClasses : MapSequence
    {
        public DescribeFeatureClasses()
        {
            InitializeComponent();
            DisplayName = LocalizedStrings.GetString("DescribeFeatureClasses");
            // Starts with an empty list, so a newly created activity does not expose a null
            // output.
            FeatureClassNames = new List<string>();
        }

        protected override void InitializeValidation()
        {
            // Cleared first so that repeated validation setup does not stack duplicate
            // requirements, and so that turning PromptAtRuntime on removes the Id requirement.
            validationInfo.RequiredProperties.Clear();
            if (!PromptAtRuntime)
            {
                ActivityValidationItems items = new ActivityValidationItems();
                items.Items.Add(new ActivityValidationItem("Id", typeof(string), LocalizedStrings.GetString("ConnectionIdNotSet")));
                validationInfo.RequiredProperties.Add(items);
            }
            base.InitializeValidation();
        }

        public override void EvaluateOutputParameters()
        {
            base.EvaluateOutputParameters();
            // An existing list is cleared rather than replaced, so anything holding the same list
            // object sees the refreshed contents.
            if (FeatureClassNames == null)
            {
                FeatureClassNames = new List<string>();
            }
            else
            {
                FeatureClassNames.Clear();
            }

            // When no drawing is open, nothing is listed and the list stays empty.
            if (AcadApplication.DocumentManager.Count > 0)
            {
                try
                {
                    // A binding on Id is followed to its source activity by name; only a
                    // ConnectToFdoDataStore source is handled, and any other kind leaves the list
                    // empty.
                    if (this.IsBindingSet(DescribeFeatureClasses.IdProperty))
                    {
                        System.Workflow.ComponentModel.ActivityBind activityBind = this.GetBinding(DescribeFeatureClasses.IdProperty);
                        ConnectToFdoDataStore activity = this.GetActivityByName(activityBind.Name) as ConnectToFdoDataStore;
                        if (activity != null)
                        {
                            //if called at design time, we use a different way to get feature name
                            //there will not be no connection and provider but the file name.
                            string filename = activity.FileName;
                            // A connection is attempted when the source has a file name or at
                            // least one connection parameter; with neither, the list stays empty.
                            if (!String.IsNullOrEmpty(filename) || activity.ConnectionParameters.Count>0)
                            {
                                IConnectionManager connmgr = FeatureAccessManager.GetConnectionManager();
                                IConnection conn = connmgr.CreateConnection(activity.ProviderName);
                                IConnectionPropertyDictionary connProps = conn.ConnectionInfo.ConnectionProperties;
                                // The SDF and SHP branches take the file name directly, SDF
                                // opening the file read-only and SHP using it as
                                // DefaultFileLocation, even when the connection was entered
                                // because of parameters alone.
                                if (activity.ProviderName == "OSGeo.SDF")
                                {
                                    connProps.SetProperty("File", filename);
                                    connProps.SetProperty("ReadOnly", "True");
                                }
                                else if (activity.ProviderName == "OSGeo.SHP")
                                {
                                    connProps.SetProperty("DefaultFileLocation", filename);
                                }
                                else
                                {
                                    // Every other provider gets all stored connection parameters
                                    // copied across, except the @RememberPassword entry.
                                    foreach (string key in activity.ConnectionParameters.Keys)
                                    {
                                        string value = activity.ConnectionParameters[key].ToString();
                                        if (key != "@RememberPassword")
                                            connProps.SetProperty(key, value);
                                    }
                                }
                                conn.Open();

                                // DescribeSchema returns the schemas with their class definitions,
                                // and the loops below walk every class of every schema.
                                IDescribeSchema descSchemaCmd = conn.CreateCommand(CommandType.CommandType_DescribeSchema) as IDescribeSchema;

                                FeatureSchemaCollection schemaCollection = descSchemaCmd.Execute();

                                foreach (FeatureSchema featSchema in schemaCollection)
                                {
                                    for (int j = 0; j < featSchema.Classes.Count; j++)
                                    {
                                        ClassDefinition classDef = featSchema.Classes[j];
                                        // For the Autodesk.Raster provider, each class is queried
                                        // and one entry per feature is produced as
                                        // QualifiedName:FeatId; for example, a class with
                                        // qualified name S:C and FeatId values 1 and 2 yields
                                        // S:C:1 and S:C:2.
                                        if (activity.ProviderName == "Autodesk.Raster")
                                        {
                                            ISelect select = conn.CreateCommand(CommandType.CommandType_Select) as ISelect;
                                            select.SetFeatureClassName(classDef.QualifiedName);

                                            IFeatureReader query = select.Execute();
                                            while (query.ReadNext())
                                            {
                                                // get the id from the reader
                                                string FeatId = query.GetString("FeatId");
                                                FeatureClassNames.Add(classDef.QualifiedName + ":" + FeatId);
                                            }
                                        }
                                        else if (!classDef.IsAbstract)//return all tables that are not abstract
                                        {
                                            FeatureClassNames.Add(classDef.QualifiedName);
                                        }
                                    }
                                }
                                conn.Close();
                            }

                        }
                    }
                    else if (!string.IsNullOrEmpty(this.Id))
                    {
                        // Without a binding, a non-empty Id is treated as a MapGuide resource
                        // identifier and listed the same way SubExecute does at run time.
                        MgResourceIdentifier resourceId = new MgResourceIdentifier(this.Id);
                        MgStringCollection schemaNames = Util.FeatureService.GetSchemas(resourceId);
                        // The count is read once into i (and j below), and each class name is
                        // prefixed with its schema; for example, schema S with classes A and B
                        // yields S:A and S:B.
                        for (int i = schemaNames.GetCount(), si = 0; si < i; si++)
                        {
                            string schemaName = schemaNames.GetItem(si);
                            MgStringCollection classNames = Util.FeatureService.GetClasses(resourceId, schemaNames.GetItem(si));
                            for (int j = classNames.GetCount(), cj = 0; cj < j; cj++)
                            {
                                this.FeatureClassNames.Add(schemaName + ":" + classNames.GetItem(cj));
                            }
                        }
                    }
                }
                catch (System.Exception e)
                {
                }
            }
        }

        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "DescribeFeatureClasses";
            this.CanModifyActivities = false;
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            // An empty Id is rejected here even when PromptAtRuntime removed it from validation,
            // and the exception carries the ConnectionIdNotSet message.
            if (string.IsNullOrEmpty(this.Id))
            {
                throw new ApplicationException(LocalizedStrings.GetString("ConnectionIdNotSet"));
            }
            if (FeatureClassNames == null)
            {
                FeatureClassNames = new List<string>();
            }
            else
            {
                FeatureClassNames.Clear();
            }
            // SubExecute uses only the MapGuide feature service and not the FDO connection path of
            // design-time evaluation, so raster FeatId entries are not produced here.
            MgResourceIdentifier resourceId = new MgResourceIdentifier(Id);
            MgStringCollection schemaNames = Util.FeatureService.GetSchemas(resourceId);
            for (int i = schemaNames.GetCount(), si = 0; si < i; si++)
            {
                string schemaName = schemaNames.GetItem(si);
                MgStringCollection classNames = Util.FeatureService.GetClasses(resourceId, schemaNames.GetItem(si));
                for (int j = classNames.GetCount(), cj = 0; cj < j; cj++)
                {
                    this.FeatureClassNames.Add(schemaName + ":" + classNames.GetItem(cj));
                }
            }
        }
        /// <summary>
        /// Registered as Id; both InitializeValidation and the binding lookup in
        /// EvaluateOutputParameters refer to this property.
        /// </summary>
        public static System.Workflow.ComponentModel.DependencyProperty IdProperty = System.Workflow.ComponentModel.DependencyProperty.Register("Id", typeof(string), typeof(DescribeFeatureClasses));

        [Bindable(true)] //make it bindable to ConnectToFdo.Id et al
        [MapWorkflowDescription("IdentifierForTheConnection")]
        [MapCategory("Required Input/Output Parameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [BindEditorProperty(isBindingSupportedOnEditorProperty = false, isOutputOnlyProperty = false, defaultBindingSupported=true)]
        [MapWorkflowDisplayName("Label_ConnectionId")]
        [BindingRulesAttribute(typeof(string), "Connection ID")]
        [Browsable(false)]
        public string Id
        {
            get { return ((string)(base.GetValue(DescribeFeatureClasses.IdProperty))); }
            set { base.SetValue(DescribeFeatureClasses.IdProperty, value); }
        }

        /// <summary>
        /// Holds the entries that downstream activities bind to as feature classes.
        /// </summary>
        public static System.Workflow.ComponentModel.DependencyProperty FeatureClassNamesProperty = System.Workflow.ComponentModel.DependencyProperty.Register("FeatureClassNames", typeof(List<string>), typeof(DescribeFeatureClasses));

        /// <summary>
        /// The list's items are serialized with the workflow as content, and ReadOnly keeps the
        /// property from being edited in the property grid.
        /// </summary>
        [MapWorkflowDescription("ListOfFeatureInConnection")]
        [BindingRules(typeof(List<string>), "Feature Class")]
        [MapWorkflowOutputDisplayName("FeatureClasses")]
        [MapCategory("OutputParameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [ReadOnly(true)]
        [Browsable(false)]
        public List<string> FeatureClassNames
        {
            get { return ((List<string>)(base.GetValue(DescribeFeatureClasses.FeatureClassNamesProperty))); }
            set { base.SetValue(DescribeFeatureClasses.FeatureClassNamesProperty, value); }
        }
    }





    /// <summary>
    /// Toolbox entry for this activity, shown under the localized DescribeFeatureClasses name.
    /// </summary>
    public class DescribeFeatureClassesToolboxItem : ActivityToolboxItem
    {
        public DescribeFeatureClassesToolboxItem(Type type) :
            base(type)
        {
            DisplayName = LocalizedStrings.GetString("DescribeFeatureClasses");
        }

        /// <summary>
        /// Deserialization constructor for the serializable toolbox item; it only restores base
        /// state.
        /// </summary>
        public DescribeFeatureClassesToolboxItem(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
    }





}
