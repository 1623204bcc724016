using System;
using System.IO;
using System.Windows;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.CER;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using System.Reflection;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using System.Diagnostics;
using System.ComponentModel;
using System.Windows.Threading;
using System.Globalization;
using System.Threading;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public class App : Application
    {
        /// <summary>
        /// The Main entry point for CatalogEditor
        /// </summary>
        [STAThread]
        public static void Main()
        {
            // Initialize Trace Log
            CaMgdTraceLog.Instance.SetLogFile(Path.Combine(Path.GetTempPath(), TRACE_LOG_FILE));
            // Tracing is set up before anything else so that start-up failures below are logged.
            CaMgdTraceLog.Instance.SetPriority(CaMgdSyslogLevel.eSLL_INFO);
            CaMgdTraceLog.Instance.EnableTrace(true);
            CaMgdTraceLog.Instance.Crit("[Module: CatalogEditor]: Content Catalog Editor Application Starts...");

            // Register Unhandled Exception Event
            AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(CCERWrapper.DomainUnhandledException);

            // Get the working directory for CER
            string installedFolder = EditorHelper.WorkingDirectory;

            // Set the cultures
            if (!String.IsNullOrEmpty(EditorHelper.InstalledCulture))
            {
                // Culture is set before any window is created so that resources and formatting use
                // the installed language.
                CultureInfo culture = new CultureInfo(EditorHelper.InstalledCulture);
                Thread.CurrentThread.CurrentCulture = culture;
                Thread.CurrentThread.CurrentUICulture = culture;
            }
            
            // Send the cer nets dir to winTestNets in Env variables PATH
            Environment.SetEnvironmentVariable("PATH",
                string.Format("{0};{1}\\Bin\\FDO;{2};",
                    Environment.GetEnvironmentVariable("PATH"),
                    installedFolder,
                    EditorHelper.InstalledLanguagePath));

            // This runs after the first PATH update so both sets of folders are appended in order
            // and native libraries can be found when loaded.
            AddMapPathsToEnvironment();
            
            // Try to read out the CER Root Directory Path From Environment Variable
            string cerDir = Environment.GetEnvironmentVariable("CERRefDir");
            // The CERRefDir environment variable takes precedence; an empty or missing value falls
            // back to the install folder.
            if (!string.IsNullOrEmpty(cerDir))
            {
                CCERWrapper.Instance.CERRootDir = cerDir;
            }
            else
            {
                CCERWrapper.Instance.CERRootDir = installedFolder;
            }

            // Set the Dump Directory
            CCERWrapper.Instance.DumpDir = System.IO.Path.GetTempPath();

            // Starts Main Window
            App app = new App();
            app.StartupUri = new Uri("MainWindow.xaml", UriKind.Relative);
            app.Run();

            // Run blocks until the application shuts down, so this line is written on exit.
            CaMgdTraceLog.Instance.Crit("[Module: CatalogEditor]: Content Catalog Editor Application Ends.");
        }

        /// <summary>
        /// Add Paths to the Map Folder to the Path Environment Variable.
        /// </summary>
        /// <remarks>
        /// Unlike CERWinTestNet, the parent directory of CatalogEditor.exe is Bin Folder, so need to 
        /// add the dlls, such as isGeomApi, to the Path Environment Variable.
        /// </remarks>
        private static void AddMapPathsToEnvironment()
        {
            DirectoryInfo parentDirectoryInfo = GetParentDirectoryOfThisAssembly();

            if (parentDirectoryInfo != null)
            {
                // Send the Map dir to CatalogEditor path env variable.
                Environment.SetEnvironmentVariable("PATH",
                    string.Format("{0};{1}\\Map;{1}\\Map\\Bin;{1}\\Map\\bin\\fdo;{1}\\Map\\bin\\gisplatform;",
                        Environment.GetEnvironmentVariable("PATH"),
                        parentDirectoryInfo.FullName));
            }
        }

        /// <summary>
        /// Gets the parent directory of this assembly.
        /// </summary>
        /// <returns>The parent directory, or null if the assembly is not a local file.</returns>
        private static DirectoryInfo GetParentDirectoryOfThisAssembly()
        {
            Assembly execAssembly = typeof(App).Assembly;
            // CodeBase is used so that a location which is not a local file can be detected and
            // skipped.
            Uri uri = new Uri(execAssembly.CodeBase);

            if (uri.IsFile)
            {
                FileInfo fileInfo = new FileInfo(uri.LocalPath);
                // This is the parent of the folder holding the assembly, so for an assembly in Bin
                // it is the folder above Bin.
                DirectoryInfo parentDirectoryInfo = Directory.GetParent(fileInfo.DirectoryName);
                return parentDirectoryInfo;
            }

            return null;
        }
        private const string TRACE_LOG_FILE = "CatalogEditorTrace.log";
    }
}
