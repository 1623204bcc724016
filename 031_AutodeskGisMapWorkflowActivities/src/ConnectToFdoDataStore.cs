/*
 * Defines a workflow activity that connects to an FDO data store, its input editor, and the
 * localized toolbox entries of several activities. The activity keeps the provider, file name,
 * connection parameters and resulting Id as dependency properties. For validation, execution and
 * verbs, it builds a ConnectImpl for its provider through ConnectImplFactory, and after running
 * copies the impl's Id into its output. The editor gets a provider-specific plugin from
 * CreatePlugin, preloads it with the file name or its binding, shows it, and on OK copies the
 * results back into the activity.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Resource;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    /// <summary>
    /// Workflow activity that makes a feature source for an FDO data store (an SDF file, a shapefile
    /// or folder, or any provider with its connection parameters), tests it and outputs its Id.
    /// </summary>
    [Description("Connects to an FDO data store")]
    [ToolboxItem(typeof(ConnectToFdoDataStoreToolboxItem))]
    public class ConnectToFdoDataStore : MapSequence
    {
        /// <summary>
        /// Dependency properties back the four public properties, so their values live in the
        /// activity's property store and can carry bindings.
        /// </summary>
        public static DependencyProperty ProviderNameProperty = DependencyProperty.Register("ProviderName", typeof(string), typeof(ConnectToFdoDataStore));
        public static DependencyProperty FileNameProperty = DependencyProperty.Register("FileName", typeof(string), typeof(ConnectToFdoDataStore));
        public static DependencyProperty ConnectionParametersProperty = DependencyProperty.Register("ConnectionParameters", typeof(Hashtable), typeof(ConnectToFdoDataStore));
        public static DependencyProperty IdProperty = DependencyProperty.Register("Id", typeof(string), typeof(ConnectToFdoDataStore));

        public ConnectToFdoDataStore()
        {
            // A new activity starts with the SDF provider and an empty, non-null parameter table.
            InitializeActivity("ConnectToFdoDataStore", "ConnectToFdoDataStore");
            ProviderName = "OSGeo.SDF";
            ConnectionParameters = new Hashtable();
        }

        /// <summary>
        /// Browsable(false) hides it from the property grid while Visible keeps it serialized, so
        /// it is edited through the input editor and saved with the workflow.
        /// </summary>
        [MapCategory("Required Input Parameters")]
        [MapWorkflowDisplayName("Provider")]
        [MapWorkflowDescription("Provider")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public string ProviderName
        {
            get { return (string)GetValue(ProviderNameProperty); }
            set { SetValue(ProviderNameProperty, value); }
        }

        /// <summary>
        /// Same pattern as ProviderName. The file name may also be bound, and the editor then keeps
        /// the binding instead of a literal value.
        /// </summary>
        [MapCategory("Required Input Parameters")]
        [MapWorkflowDisplayName("FileName")]
        [MapWorkflowDescription("FileName")]
        [BindingRules(typeof(string), "File")]
        [BindEditorProperty(true, false, true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public string FileName
        {
            get { return (string)GetValue(FileNameProperty); }
            set { SetValue(FileNameProperty, value); }
        }

        /// <summary>
        /// Content visibility serializes the table's entries rather than a reference to the table.
        /// </summary>
        [MapCategory("Required Input Parameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Browsable(false)]
        public Hashtable ConnectionParameters
        {
            get { return (Hashtable)GetValue(ConnectionParametersProperty); }
            set { SetValue(ConnectionParametersProperty, value); }
        }

        /// <summary>
        /// The output parameter: written by SubExecute from the impl, and the property the verbs'
        /// follow-up activities use.
        /// </summary>
        [MapCategory("OutputParameters")]
        [MapWorkflowDisplayName("Label_ConnectionId")]
        [MapWorkflowDescription("IdentifierForTheConnection")]
        [MapWorkflowOutputDisplayName("ConnectionId")]
        [BindingRules(typeof(string), "Connection ID")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public string Id
        {
            get { return (string)GetValue(IdProperty); }
            set { SetValue(IdProperty, value); }
        }

        /// <summary>True when the provider logs in with a user name, so a password is needed to connect.</summary>
        [Browsable(false)]
        public bool NeedLoginInfo
        {
            get
            {
                // Null parameters mean no login. Keys match case-insensitively, so "USERNAME"
                // counts too; non-string keys never match.
                if (ConnectionParameters == null) return false;
                foreach (object key in ConnectionParameters.Keys)
                    if (string.Equals(key as string, "Username", StringComparison.OrdinalIgnoreCase))
                        return true;
                return false;
            }
        }

        private ConnectImpl CreateImpl()
        {
            // A null provider is passed to the factory as an empty string.
            return ConnectImplFactory.CreateConnection(ProviderName ?? string.Empty, this);
        }

        /// <summary>The editor part for the provider: a file for SDF and SHP, the parameters for any other.</summary>
        internal IConnectionParametersPlugin CreatePlugin()
        {
            // Prefix matching sends any provider whose name starts with "OSGeo.SDF" or "OSGeo.SHP"
            // to the file plugins. Everything else, including an empty name, gets the generic
            // plugin with that provider name.
            string provider = ProviderName ?? string.Empty;
            IConnectionParametersPlugin plugin;
            if (provider.StartsWith("OSGeo.SDF"))
                plugin = new SDFConnectionParametersPlugin();
            else if (provider.StartsWith("OSGeo.SHP"))
                plugin = new SHPConnectionParametersPlugin();
            else
                plugin = new GenericConnectionParametersPlugin(provider);
            // Links the plugin back to this activity before handing it out.
            plugin.ConnectActivity = this;
            return plugin;
        }

        protected override void InitializeValidation()
        {
            // The provider impl adds its rules to validationInfo before the base validation runs.
            CreateImpl().InitializeValidation(validationInfo);
            base.InitializeValidation();
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            // The base step runs first, then a fresh impl is set up and executed. Id is assigned
            // only after Execute returns, so a throw leaves the previous Id in place.
            base.SubExecute(executionContext);
            ConnectImpl impl = CreateImpl();
            impl.InitializeContext();
            impl.Execute();
            Id = impl.Id;
        }

        public override bool IsInputEditorSupported()
        {
            // Always true, so the designer offers the editor from GetInputEditor.
            return true;
        }

        public override IInputEditor GetInputEditor()
        {
            return new ConnectToFdoDataStoreEditor(this);
        }

        public override List<ActivityDesignerVerb> GetVerbs()
        {
            // Keeps the base verbs and adds two; their shown names come from the provider impl
            // built for this call.
            List<ActivityDesignerVerb> verbs = base.GetVerbs();
            ConnectImpl impl = CreateImpl();
            AddVerbsHelper(verbs, impl.GenerateDisplayNameForVerbs(LocalizedStrings.GetString("DescribeFeatureClasses")), typeof(DescribeFeatureClasses), OnDescribeFeatureClasses);
            AddVerbsHelper(verbs, impl.GenerateDisplayNameForVerbs(LocalizedStrings.GetString("RemoveConnection")), typeof(RemoveConnection), OnRemoveConnection);
            return verbs;
        }

        private void OnDescribeFeatureClasses(object sender, EventArgs e)
        {
            // Adds a DescribeFeatureClasses activity, passing this activity's IdProperty name and
            // the new activity's IdProperty to AddAndBindMapActivity.
            AddAndBindMapActivity<DescribeFeatureClasses>(LocalizedStrings.GetString("DescribeFeatureClasses"), IdProperty.ToString(), DescribeFeatureClasses.IdProperty);
        }

        private void OnRemoveConnection(object sender, EventArgs e)
        {
            // Same as above for a RemoveConnection activity.
            AddAndBindMapActivity<RemoveConnection>(LocalizedStrings.GetString("RemoveConnection"), IdProperty.ToString(), RemoveConnection.IdProperty);
        }
    }

    /// <summary>
    /// The input editor of a connect activity: the provider's parameter control with OK and Cancel.
    /// Accepting copies the file name (or its binding) and the parameters into the activity.
    /// </summary>
    internal class ConnectToFdoDataStoreEditor : IInputEditor
    {
        /// <summary>
        /// The activity the dialog reads from and writes back to.
        /// </summary>
        private readonly ConnectToFdoDataStore activity;

        public ConnectToFdoDataStoreEditor(ConnectToFdoDataStore activity)
        {
            this.activity = activity;
        }

        public bool ShowEditor(System.Drawing.Point location)
        {
            // A fresh plugin on each open, so nothing from an earlier cancelled edit carries over.
            IConnectionParametersPlugin plugin = activity.CreatePlugin();
            System.Windows.Controls.Control control = plugin.PluginControl;
            // A binding takes precedence: the plugin gets either the binding or the literal file
            // name, never both.
            if (activity.IsBindingSet(ConnectToFdoDataStore.FileNameProperty))
                plugin.FileNameBind = activity.GetBinding(ConnectToFdoDataStore.FileNameProperty);
            else
                plugin.FileName = activity.FileName;

            // The title is the localized activity name, " - " and the plugin's provider name;
            // cancelling returns false with the activity unchanged.
            bool accepted = EditorWindow.Show(LocalizedStrings.GetString("ConnectToFdoDataStore") + " - " + plugin.ProviderName, control, location);
            if (!accepted)
                return false;

            // Writes back the plugin's binding when it has one; otherwise only a non-empty file
            // name, so an empty one keeps the old value.
            if (plugin.FileNameBind != null)
                activity.SetBinding(ConnectToFdoDataStore.FileNameProperty, plugin.FileNameBind);
            else if (!string.IsNullOrEmpty(plugin.FileName))
                activity.FileName = plugin.FileName;
            if (plugin.ConnectionParameters != null)
                activity.ConnectionParameters = new Hashtable(plugin.ConnectionParameters);
            return true;
        }
    }

    #region Toolbox items
    /// <summary>A toolbox entry whose shown text is the localized string of the given key.</summary>
    [Serializable]
    public abstract class LocalizedToolboxItem : ActivityToolboxItem
    {
        /// <summary>
        /// Sets the shown name from the localized string when created for a type; the serialization
        /// constructor restores the item from the stream instead of looking the key up.
        /// </summary>
        protected LocalizedToolboxItem(Type type, string displayNameKey) : base(type) { DisplayName = LocalizedStrings.GetString(displayNameKey); }
        protected LocalizedToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }

    /// <summary>
    /// Each entry below only fixes its resource key, together with the pair of constructors a
    /// serializable toolbox item needs.
    /// </summary>
    [Serializable]
    public class ConnectToFdoDataStoreToolboxItem : LocalizedToolboxItem
    {
        public ConnectToFdoDataStoreToolboxItem(Type type) : base(type, "ConnectToFdoDataStore") { }
        public ConnectToFdoDataStoreToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }

    [Serializable]
    public class AddGroupToolboxItem : LocalizedToolboxItem
    {
        public AddGroupToolboxItem(Type type) : base(type, "AddGroup") { }
        public AddGroupToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }

    [Serializable]
    public class AddMapToolboxItem : LocalizedToolboxItem
    {
        public AddMapToolboxItem(Type type) : base(type, "AddMap") { }
        public AddMapToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }

    [Serializable]
    public class PromptToolboxItem : LocalizedToolboxItem
    {
        /// <summary>
        /// The resource key "PromptUser" differs from the class name, so the resource must keep
        /// this key.
        /// </summary>
        public PromptToolboxItem(Type type) : base(type, "PromptUser") { }
        public PromptToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }

    [Serializable]
    public class RemoveConnectionToolboxItem : LocalizedToolboxItem
    {
        public RemoveConnectionToolboxItem(Type type) : base(type, "RemoveConnection") { }
        public RemoveConnectionToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }

    [Serializable]
    public class RemoveMapToolboxItem : LocalizedToolboxItem
    {
        public RemoveMapToolboxItem(Type type) : base(type, "RemoveMap") { }
        public RemoveMapToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }

    [Serializable]
    public class RunAutoCADCommandToolboxItem : LocalizedToolboxItem
    {
        /// <summary>
        /// Looked up under "ExecuteACADCommand", not under the class name.
        /// </summary>
        public RunAutoCADCommandToolboxItem(Type type) : base(type, "ExecuteACADCommand") { }
        public RunAutoCADCommandToolboxItem(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
    #endregion
}
