using System;
using System.Collections;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Compiler;
using System.Workflow.ComponentModel.Serialization;
using System.Xml;
using Autodesk.Gis.Map.Workflow.Resource;

namespace Autodesk.Gis.Map.Workflow.Services
{
    public delegate void ExecuteInAutoCADCallback(object data);

    /// <summary>
    /// A workflow runtime service that runs a piece of an activity in the host's command context,
    /// where the drawing and its maps may be changed.
    /// </summary>
    public interface IAutoCADCommandService
    {
        void ExecuteInAutoCAD(ExecuteInAutoCADCallback callback, object data);
    }

    /// <summary>Runs host commands for the activities.</summary>
    public static class ExecAcadCommandHelper
    {
        /// <summary>Runs the command with its arguments through the active document's editor and waits for it.</summary>
        public static void ExecuteCommand(params object[] commandAndParameters)
        {
            Autodesk.AutoCAD.ApplicationServices.Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                throw new ApplicationException(LocalizedStrings.GetString("NoMDIDocToLock"));
            doc.Editor.Command(commandAndParameters);
        }

        /// <summary>
        /// The command's name as the command table knows it: without the transparent (') and
        /// built-in (.) prefixes and surrounding blanks; a leading underscore (the global marker) stays.
        /// </summary>
        public static string GetGlobalCommandName(string command)
        {
            if (command == null)
                return string.Empty;
            return command.Trim().TrimStart('\'', '.').Replace("._", "_");
        }
    }

    /// <summary>
    /// What the hosting application lends the activities: palette roll-up while the user works in
    /// the drawing, and showing a dialog modally over the application.
    /// </summary>
    public static class MapWorkflowCallback
    {
        public delegate void PaletteSetCallback();
        public delegate bool PaletteSetAutoRollUpCallback();
        public delegate void RestorePaletteSetAutoRollUpCallback(bool rollUp);
        public delegate bool ShowCustomerModalWindowCallback(System.Windows.Window dialog);

        public static PaletteSetCallback RollUpPaletteSet;
        public static PaletteSetCallback UnRollPaletteSet;
        public static PaletteSetAutoRollUpCallback OriginalPaletteSetAutoRollUp;
        public static RestorePaletteSetAutoRollUpCallback RestorePaletteSetAutoRollUp;
        public static ShowCustomerModalWindowCallback ShowCustomerModalWindow;

        /// <summary>Shows the dialog through the host when it lent a way, else on its own; true when accepted.</summary>
        public static bool ShowModal(System.Windows.Window dialog)
        {
            if (ShowCustomerModalWindow != null)
                return ShowCustomerModalWindow(dialog);
            bool? result = dialog.ShowDialog();
            return result.HasValue && result.Value;
        }
    }

    /// <summary>The help of the input editors, shown through the host's help.</summary>
    public static class HelpUtil
    {
        public delegate void HelpImplementation(string helpFileName, string topicId);

        private static HelpImplementation implementation;
        private static string helpFile;
        private static string defaultTopic;

        public static void Initialize(HelpImplementation helpImplementation, string helpFileName, string defaultTopicId)
        {
            implementation = helpImplementation;
            helpFile = helpFileName;
            defaultTopic = defaultTopicId;
        }

        /// <summary>Shows the topic, or the default topic when none is given.</summary>
        public static void ShowHelp(string topicId)
        {
            if (implementation != null)
                implementation(helpFile, string.IsNullOrEmpty(topicId) ? defaultTopic : topicId);
        }
    }
}

namespace Autodesk.Gis.Map.Workflow.Services.UserInputControls
{
    public static class SimpleUserInteracting
    {
        public static void ShowError(string message)
        {
            MessageBox.Show(message, LocalizedStrings.GetString("WorkflowError"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}

namespace Autodesk.Gis.Map.Workflow.Services.FileSystem
{
    /// <summary>Writes and reads workflow definitions as workflow markup (.xoml).</summary>
    public static class FilerUtil
    {
        public static void SerializeToMarkup(Activity rootActivity, string fileName, bool overwrite)
        {
            if (File.Exists(fileName) && !overwrite)
                throw new IOException(string.Format(LocalizedStrings.GetString("FileAlreadyExists"), fileName));
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.Indent = true;
            using (XmlWriter writer = XmlWriter.Create(fileName, settings))
            {
                new WorkflowMarkupSerializer().Serialize(writer, rootActivity);
            }
        }

        /// <summary>Reads the root activity of a .xoml file whose types come from the given assemblies.</summary>
        public static Activity DeserializeFromMarkup(string fileName, params Assembly[] assemblies)
        {
            TypeProvider typeProvider = new TypeProvider(null);
            foreach (Assembly assembly in assemblies)
                typeProvider.AddAssembly(assembly);
            ServiceContainer services = new ServiceContainer();
            services.AddService(typeof(ITypeProvider), typeProvider);
            DesignerSerializationManager manager = new DesignerSerializationManager(services);
            using (manager.CreateSession())
            using (XmlReader reader = XmlReader.Create(fileName))
            {
                Activity root = new WorkflowMarkupSerializer().Deserialize(new WorkflowMarkupSerializationManager(manager), reader) as Activity;
                if (manager.Errors.Count > 0)
                    throw new ApplicationException(manager.Errors[0].ToString());
                return root;
            }
        }
    }
}

namespace Autodesk.Gis.Map.Workflow.Services.Utilities
{
    public static class ReflectionUtils
    {
        /// <summary>Where a bound value comes from, as activity.property.</summary>
        public static object GetPropertyValue(ActivityBind bind)
        {
            if (bind == null)
                return null;
            return string.IsNullOrEmpty(bind.Path) ? bind.Name : bind.Name + "." + bind.Path;
        }
    }
}

namespace Autodesk.Gis.Map.Workflow.ComponentModel.Design
{
    /// <summary>
    /// The editor part of a connect activity for one provider: its control, and the file name or
    /// connection parameters the user set in it.
    /// </summary>
    public interface IConnectionParametersPlugin
    {
        string ProviderName { get; }
        string ConnectionName { get; }
        System.Windows.Controls.Control PluginControl { get; }
        void SetFocus(string propertyName);
        string FileName { get; set; }
        ActivityBind FileNameBind { get; set; }
        IDictionary ConnectionParameters { get; set; }
        Autodesk.Gis.Map.Workflow.Activities.ConnectToFdoDataStore ConnectActivity { get; set; }
    }
}

namespace Autodesk.Gis.Map.Workflow.Activities.Utils
{
    /// <summary>The active drawing of the host.</summary>
    public static class ActiveDocument
    {
        public static Autodesk.AutoCAD.ApplicationServices.Document Document
        {
            get { return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument; }
        }

        public static Autodesk.AutoCAD.DatabaseServices.TransactionManager TransactionManager
        {
            get { return Document.TransactionManager; }
        }
    }
}
