namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;
    using Autodesk.Aec.Content.CatalogEditor.ViewModel.CustomControlsView;
    using ICSharpCode.SharpZipLib.Zip;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Resources;
    using System.Text;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Input;
    using System.Windows.Media;
    using System.Windows.Resources;

    /// <summary>
    /// Editor helper class
    /// </summary>
    public static class EditorHelper
    {
        /// <summary>
        /// Catalog database config file path
        /// </summary>
        public static readonly string CatalogDBConfigFile = Path.Combine(XmlConfigFileDirectory, "CatalogDBConfig.xml");

        /// <summary>
        /// Use to cache Assembly
        /// </summary>
        private static Dictionary<string, System.Reflection.Assembly> assemblies = new Dictionary<string, Assembly>();

        /// <summary>
        /// window definition file path
        /// </summary>
        public static readonly string WinDefFile = Path.Combine(XmlConfigFileDirectory, "CatalogEditorWinDef.xml");

        /// <summary>
        /// Column display file path
        /// </summary>
        public static readonly string CatalogAttributeDisplayConfigFilePath = Path.Combine(XmlConfigFileDirectory, "ColumnDisplayConfig.xml");

        /// <summary>
        /// Catalog application config file path
        /// </summary>
        public static readonly string CatalogEditorAppConfigFilePath = Path.Combine(EditorHelper.ConfigPath(), "AppConfig.xml");

        /// <summary>
        /// about file path
        /// </summary>
        public static readonly string AboutFilePath = @"Autodesk.Aec.Content.CatalogEditor.Config.CatalogEditorAbout.rtf";

        /// <summary>
        /// working directory
        /// </summary>
        private static string workingDirectory = string.Empty;

        /// <summary>
        /// XmlConfig file folder location
        /// </summary>
        private static string xmlConfigFileDirectory = string.Empty;

        /// <summary>
        /// Culture folder names searched for installed template catalogs
        /// </summary>
        public static readonly string[] CultureNames = new string[] 
        { 
            "cs", "cs-CZ", "de", "de-DE", "es", "es-ES", "fr", "fr-FR", "hu", "hu-HU",
            "it", "it-IT", "ja", "ja-JP", "ko", "ko-KR", "pl", "pl-PL", "ru", "ru-RU",
            "zh-CN", "zh-Hans", "zh-TW", "zh-Hant", "pt-br", "pt-BR", "en-US", "en-GB" 
        };

        /// <summary>
        /// Log Error Trace
        /// </summary>
        /// <param name="message">error messge</param>
        public static void LogErrorTrace(string message)
        {
            // Every message is prefixed with the module tag so this editor's entries can be told
            // apart in the shared trace log.
            CaMgdTraceLog.Instance.Error(string.Format("[Module: CatalogEditor]: {0}", message));
        }

        /// <summary>
        /// A Property to get the location of Template Imperial Catalog file
        /// </summary>
        private static string templateImperialCatalog = string.Empty;

        /// <summary>
        /// A Property to get the location of Template Imperial Catalog file
        /// </summary>
        public static string TemplateImperialCatalog
        {
            get
            {
                if (string.IsNullOrEmpty(templateImperialCatalog))
                {
                    // Built once from the working directory and the resolved language folder, then
                    // cached; later changes to the culture or folders are not picked up.
                    templateImperialCatalog = Path.Combine(WorkingDirectory, InstalledLanguagePath, ConstStringDefinition.TEMPLATE_IMPERIAL_CATALOG);
                }

                return templateImperialCatalog;
            }
        }

        /// <summary>
        /// A Property to get the location of Template Metric Catalog
        /// </summary>
        private static string templateMetricCatalog = string.Empty;

        /// <summary>
        /// A Property to get the location of Template Metric Catalog
        /// </summary>
        public static string TemplateMetricCatalog
        {
            get
            {
                if (string.IsNullOrEmpty(templateMetricCatalog))
                {
                    // Same caching as the imperial template: the first non-empty result is kept
                    // for the life of the process.
                    templateMetricCatalog = Path.Combine(WorkingDirectory, InstalledLanguagePath, ConstStringDefinition.TEMPLATE_METRIC_CATALOG);
                }

                return templateMetricCatalog;
            }
        }

        /// <summary>
        /// A Property to get the Catalog Editor App Config File folder location 
        /// </summary>
        private static string installedLanguagePath = string.Empty;

        /// <summary>
        /// A Property to get the Catalog Editor App Config File folder location 
        /// </summary>
        public static string InstalledLanguagePath
        {
            get
            {
                // Resolved once; an empty cached value means the lookup runs again on the next
                // access.
                if (string.IsNullOrEmpty(installedLanguagePath))
                {
                    // set default is standard culture folder
                    installedLanguagePath = Path.Combine(WorkingDirectory, CultureInfo.CurrentUICulture.Name);

                    // if non standard culture folder, a usable value of installedCulture will be returned.
                    if (!string.IsNullOrEmpty(InstalledCulture))
                    {
                        // An installed culture folder that holds the imperial template wins over
                        // the UI culture name, so a "de" install still works when the UI culture
                        // is "de-DE".
                        installedLanguagePath = Path.Combine(WorkingDirectory, InstalledCulture);
                    }
                }

                return installedLanguagePath;
            }
        }

        /// <summary>
        /// This is a instance of installed culture, because each language version only supports one language,
        /// so we only need to find which culture folders are installed
        /// </summary>
        private static string installedCulture;

        /// <summary>
        /// Find installed culture folder
        /// </summary>
        public static string InstalledCulture
        {
            get
            {
                // Null means not searched yet; empty means searched and nothing found, so the
                // folder scan runs at most once per process.
                if (installedCulture == null)
                {
                    installedCulture = string.Empty;
                    string currentCultureFolder;
                    // Order matters: the first folder in CultureNames that holds the imperial
                    // template is taken, so a neutral name such as "de" is preferred over "de-DE".
                    foreach (string cultureName in EditorHelper.CultureNames)
                    {
                        currentCultureFolder = Path.Combine(WorkingDirectory, cultureName);
                        // Only the imperial template is tested; a folder holding just the metric
                        // template is not treated as installed.
                        if (File.Exists(Path.Combine(currentCultureFolder, ConstStringDefinition.TEMPLATE_IMPERIAL_CATALOG)))
                        {
                            installedCulture = cultureName;
                            break;
                        }
                    }
                }

                return installedCulture;
            }
        }

        /// <summary>
        /// a property for xml config file directory
        /// </summary>
        public static string XmlConfigFileDirectory
        {
            get
            {
                // The roaming application data path is cached, but the existence check below runs
                // on every access.
                if (string.IsNullOrEmpty(xmlConfigFileDirectory))
                {
                    // set local app date folder  
                    xmlConfigFileDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                    xmlConfigFileDirectory = Path.Combine(xmlConfigFileDirectory, ConstStringDefinition.COMPANY_AUTODESK);
                    xmlConfigFileDirectory = Path.Combine(xmlConfigFileDirectory, ConstStringDefinition.APPLICATION_NAME);
                }

                // Falls back to the "Config" folder beside the assembly when the per-user folder
                // is missing, and that fallback is what gets cached.
                if (!Directory.Exists(xmlConfigFileDirectory))
                {
                    // set working directory \\Config folder, if the user data folder does not exist
                    xmlConfigFileDirectory = Path.Combine(WorkingDirectory, "Config");
                }

                return xmlConfigFileDirectory;
            }
        }

        /// <summary>
        /// working directory
        /// </summary>
        public static string WorkingDirectory
        {
            get
            {
                // Taken from the location of the assembly holding this class, not from
                // Environment.CurrentDirectory, so it does not depend on how the process was
                // started.
                if (string.IsNullOrEmpty(workingDirectory))
                {
                    // set Working Directory path
                    workingDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                }

                return workingDirectory;
            }
        }

        /// <summary>
        /// Get the user config folder, creating it when requested
        /// </summary>
        /// <param name="isCreate">create missing folders</param>
        /// <returns>config folder path</returns>
        public static string ConfigPath(bool isCreate = true)
        {
            string userAppLocalPath = string.Empty;
            try
            {
                // LocalApplicationData is preferred; if reading it throws, the roaming
                // ApplicationData folder is used instead.
                userAppLocalPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            }
            catch (Exception ex)
            {
                LogErrorTrace(ex.Message);
                userAppLocalPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            }

            userAppLocalPath = System.IO.Path.Combine(userAppLocalPath, ConstStringDefinition.COMPANY_AUTODESK);
            // The company folder and the application folder are created one after the other so
            // that both levels exist; with isCreate false the path is returned even if it does not
            // exist.
            if (!Directory.Exists(userAppLocalPath) && isCreate)
            {
                Directory.CreateDirectory(userAppLocalPath);
            }

            userAppLocalPath = System.IO.Path.Combine(userAppLocalPath, ConstStringDefinition.APPLICATION_NAME);
            if (!Directory.Exists(userAppLocalPath) && isCreate)
            {
                Directory.CreateDirectory(userAppLocalPath);
            }

            return userAppLocalPath;
        }

        /// <summary>
        /// Check if file is read-only
        /// </summary>
        /// <param name="catalogFile">file path</param>
        /// <returns>return true if file is read-only</returns>
        public static bool IsReadOnlyCatalogFile(string catalogFile)
        {
            // A missing file is reported as writable, so callers can go on to create it.
            if (!File.Exists(catalogFile))
            {
                return false;
            }

            if ((File.GetAttributes(catalogFile) & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// This function is used for deleting preview data cache file.
        /// </summary>
        /// <param name="folder">folder full path</param>
        /// <param name="fileName">preview data cache file name</param>
        public static void DeleteFilesInFolder(string folder, string fileName)
        {
            if (Directory.Exists(folder))
            {
                foreach (string file in Directory.GetFiles(folder))
                {
                    FileInfo fileInfo = new FileInfo(file);
                    // This is a case-insensitive substring match, so any file whose name contains
                    // fileName is deleted, not only exact matches.
                    if (fileInfo.Name.ToUpper().Contains(fileName.ToUpper()))
                    {
                        try
                        {
                            // A file that cannot be deleted is logged and skipped so the rest of
                            // the tree is still cleaned.
                            fileInfo.Delete();
                        }
                        catch (Exception ex)
                        {
                            LogErrorTrace(ex.Message);
                        }
                    }
                }

                DirectoryInfo ChildInfoFolder = new DirectoryInfo(folder);
                DirectoryInfo[] childFolderInfos = ChildInfoFolder.GetDirectories();
                foreach (DirectoryInfo childFolderInfo in childFolderInfos)
                {
                    // Subfolders are walked recursively; the folders themselves are kept.
                    DeleteFilesInFolder(childFolderInfo.FullName, fileName);
                }
            }
        }

        /// <summary>
        /// This function copys folder to the specified directory
        /// </summary>
        /// <param name="strFromPath"></param>
        /// <param name="strToPath"></param>
        public static void CopyFolder(string strFromPath, string strToPath)
        {
            if (!Directory.Exists(strFromPath))
            {
                return;
            }

            if (!Directory.Exists(strToPath))
            {
                Directory.CreateDirectory(strToPath);
            }

            string[] fileList = Directory.GetFiles(strFromPath);
            for (int i = 0; i < fileList.Length; i++)
            {
                string file = fileList[i];
                string currentFileName = file;
                // Keeps only the part after the last backslash, so the target name is the bare
                // file name.
                if (fileList[i].LastIndexOf("\\") != -1)
                {
                    currentFileName = fileList[i].Substring(fileList[i].LastIndexOf("\\") + 1, fileList[i].Length - fileList[i].LastIndexOf("\\") - 1);
                }
                // Existing files in the target are overwritten.
                File.Copy(fileList[i], strToPath + "\\" + currentFileName, true);
            }

            DirectoryInfo directory = new DirectoryInfo(strFromPath);
            DirectoryInfo[] directoryList = directory.GetDirectories();
            for (int j = 0; j < directoryList.Length; j++)
            {
                string fromPath = Path.Combine(strFromPath, directoryList[j].ToString());
                // Recurses into each subfolder, recreating the same structure under the target.
                CopyFolder(fromPath, Path.Combine(strToPath, directoryList[j].ToString()));
            }
        }

        /// <summary>
        /// Recursive getting a parent of object base on its type
        /// </summary>
        /// <typeparam name="T">parent type</typeparam>
        /// <param name="obj">childe WPF control </param>
        /// <returns>a parent object founded base on specified type </returns>
        public static T GetParentObject<T>(DependencyObject obj) where T : FrameworkElement
        {
            // get its parent
            DependencyObject parent = VisualTreeHelper.GetParent(obj);

            // check if we got the valid parent or not , if yes , continues
            while (parent != null)
            {
                // check if this parent meet our conditionss , which means its type is same as specificated .
                if (parent is T)
                {
                    // retun this parent
                    return (T)parent;
                }

                // get the next parent
                parent = VisualTreeHelper.GetParent(parent);
            }

            return null;
        }

        /// <summary>
        /// Recursive getting a parent of object base on its type
        /// </summary>
        /// <typeparam name="T">parent type</typeparam>
        /// <param name="obj">childe WPF control </param>
        /// <param name="name">specified parent name</param>
        /// <returns>a parent object founded base on specified type </returns>
        public static T GetParentObject<T>(DependencyObject obj, string name) where T : FrameworkElement
        {
            // get its parent
            DependencyObject parent = VisualTreeHelper.GetParent(obj);

            // check if we got the valid parent or not , if yes , continues
            while (parent != null)
            {
                // check if this parent meet our conditionss , which means its type is same as specificated and its name is same .
                if (parent is T)
                {
                    // get the proper typed parent
                    T prop = (T)parent;
                    // A null or empty name matches the first ancestor of type T, the same as the
                    // overload without a name.
                    if (prop.Name == name || string.IsNullOrEmpty(name))
                    {
                        // retun this parent
                        return (T)parent;
                    }
                }

                // get the next parent
                parent = VisualTreeHelper.GetParent(parent);
            }

            return null;
        }

        /// <summary>
        /// Recursively getting a child of object base on its type
        /// </summary>
        /// <typeparam name="T">parent type</typeparam>
        /// <param name="obj">parent WPF control </param>
        /// <returns>a child object founded base on specified type </returns>
        public static T GetChildObject<T>(DependencyObject obj) where T : FrameworkElement
        {
            // init a DependencyObject
            DependencyObject child = null;

            // init a result
            T result = default(T);

            // find all childs of obj
            for (int i = 0; i < VisualTreeHelper.GetChildrenCount(obj); i++)
            {
                // get the child
                child = VisualTreeHelper.GetChild(obj, i);

                // check if this child is valide and child's type is same as specific , return it
                if (child is T)
                {
                    // return this child
                    return (T)child;
                }

                // keep on search
                result = GetChildObject<T>(child);

                // check if we got a valid child or not .
                if (result != null)
                {
                    return result;
                }
            }

            return null;
        }

        /// <summary>
        /// Recursively getting a child of object base on its type and name
        /// </summary>
        /// <typeparam name="T">paretn type</typeparam>
        /// <param name="obj">parent WPF object </param>
        /// <param name="name">child object name</param>
        /// <returns>a child object founded base on specified type </returns>
        public static T GetChildObject<T>(DependencyObject obj, string name) where T : FrameworkElement
        {
            // init a DependencyObject
            DependencyObject child = null;

            // init a result
            T result = default(T);

            for (int i = 0; i <= VisualTreeHelper.GetChildrenCount(obj) - 1; i++)
            {
                // get the child
                child = VisualTreeHelper.GetChild(obj, i);

                // check if this child is valide and child's type is same as specific , return it
                if (child is T)
                {
                    // get the proper typed child
                    T prop = (T)child;
                    // A null or empty name matches the first child of type T. The search is
                    // depth-first: a child's subtree is searched before its later siblings.
                    if (prop.Name == name || string.IsNullOrEmpty(name))
                    {
                        // return this child
                        return (T)child;
                    }
                }

                // keep on search
                result = GetChildObject<T>(child, name);

                // check if we got a valid child or not .
                if (result != null)
                {
                    return result;
                }
            }

            return null;
        }

        /// <summary>
        /// Get a row
        /// </summary>
        /// <param name="dataGrid">a data grid</param>
        /// <param name="index">index of row</param>
        /// <returns>DataGridRow</returns>
        public static DataGridRow GetRow(DataGrid dataGrid, int index)
        {
            // Row containers can be virtualized, so a null here means the row was never generated.
            var data = (DataGridRow)dataGrid.ItemContainerGenerator.ContainerFromIndex(index);
            if (data == null)
            {
                // Scrolling to the row and forcing a layout pass makes the generator build the
                // container; index must be within Items or this throws.
                dataGrid.ScrollIntoView(dataGrid.Items[index]);
                dataGrid.UpdateLayout();
                data = (DataGridRow)dataGrid.ItemContainerGenerator.ContainerFromIndex(index);
            }

            return data;
        }

        /// <summary>
        /// Get the cell
        /// </summary>
        /// <param name="dataGrid">a data grid</param>
        /// <param name="row">index of row</param>
        /// <param name="column">index of column</param>
        /// <returns>DataGridCell</returns>
        public static DataGridCell GetCell(DataGrid dataGrid, int row, int column)
        {
            var rowItem = EditorHelper.GetRow(dataGrid, row);

            if (rowItem != null)
            {
                // Cells sit inside the row's DataGridCellsPresenter, which is reached through the
                // visual tree.
                var presenter = EditorHelper.GetChildObject<DataGridCellsPresenter>(rowItem);
                var item = (DataGridCell)presenter.ItemContainerGenerator.ContainerFromIndex(column);
                if (item == null)
                {
                    // Bringing the column into view lets a virtualized cell be generated before
                    // the second lookup; this can still return null.
                    dataGrid.ScrollIntoView(rowItem, (dataGrid as DataGrid).Columns[column]);
                    item = (DataGridCell)presenter.ItemContainerGenerator.ContainerFromIndex(column);
                }

                return item;
            }

            return null;
        }

        /// <summary>
        /// Convert a string to a CaMgdContentValue
        /// </summary>
        /// <param name="value">a string</param>
        /// <param name="caMgdAttrDef">CaMgdPartAttributeDefinition</param>
        /// <returns>CaMgdContentValue</returns>
        public static CaMgdContentValue StringToCaMgdContentValue(string value, CaMgdPartAttributeDefinition caMgdAttrDef)
        {
            CaMgdContentValue caMgdAttrValue = new CaMgdContentValue();
            // A null value or definition gives an empty CaMgdContentValue. A known type with an
            // empty string gives null instead, from the switch below.
            if (value == null || caMgdAttrDef == null)
            {
                return caMgdAttrValue;
            }

            NumberFormatInfo currenTCulture = CultureInfo.CurrentCulture.NumberFormat;
            CaMgdContentValue defValue = null;

            switch (caMgdAttrDef.AttributeType)
            {
                case CaMgdContentAttributeType.eDouble:
                    if (!string.IsNullOrEmpty(value))
                    {
                        // Parsed with the current culture, so "1,5" is read as 1.5 under a
                        // comma-decimal culture; text that does not parse throws FormatException.
                        defValue = new CaMgdContentValue(double.Parse(value, currenTCulture));
                    }

                    break;
                case CaMgdContentAttributeType.eInteger:
                    if (!string.IsNullOrEmpty(value))
                    {
                        // NumberStyles.Any accepts group separators, so "1,000" gives 1000 under
                        // en-US; a fractional part that is not zero, or a value outside int range,
                        // throws.
                        defValue = new CaMgdContentValue(int.Parse(value, NumberStyles.Any, currenTCulture));
                    }

                    break;
                case CaMgdContentAttributeType.eString:
                    defValue = new CaMgdContentValue(value);
                    break;
                case CaMgdContentAttributeType.eBoolean:
                    if (!string.IsNullOrEmpty(value))
                    {
                        // Only "True" or "False" are accepted, in any letter case.
                        defValue = new CaMgdContentValue(bool.Parse(value));
                    }

                    break;
                default:
                    break;
            }

            return defValue;
        }

        /// <summary>
        /// Convert CaMgdContentValue to string
        /// </summary>
        /// <param name="mgdValue">CaMgdContentValue</param>
        /// <param name="attrType">CaMgdContentAttributeType</param>
        /// <returns>a string</returns>
        public static string CaMgdContentValueToString(CaMgdContentValue mgdValue, CaMgdContentAttributeType attrType)
        {
            string caMgdAttrValue = null;
            // A missing or null-valued content value gives a null string, not an empty one.
            if (!object.ReferenceEquals(mgdValue, null) && !mgdValue.IsNull())
            {
                NumberFormatInfo currenTCulture = CultureInfo.CurrentCulture.NumberFormat;
                switch (attrType)
                {
                    case CaMgdContentAttributeType.eDouble:
                        // "G" with the current culture mirrors the parsing in
                        // StringToCaMgdContentValue, so the text can be parsed back.
                        caMgdAttrValue = mgdValue.AsReal().ToString("G", currenTCulture);
                        break;
                    case CaMgdContentAttributeType.eInteger:
                        caMgdAttrValue = mgdValue.AsInt64().ToString("G", currenTCulture);
                        break;
                    case CaMgdContentAttributeType.eString:
                        caMgdAttrValue = mgdValue.AsString();
                        break;
                    case CaMgdContentAttributeType.eBoolean:
                        // Gives "True" or "False", which bool.Parse accepts again.
                        caMgdAttrValue = mgdValue.AsBool().ToString();
                        break;
                    default:
                        break;
                }
            }

            return caMgdAttrValue;
        }

        #region ICSharpCode.SharpZipLib.Zip

        /// <summary>
        /// Extract a zip file
        /// </summary>
        /// <param name="contentFile">Content file</param>
        /// <param name="destFolder">Extract file folder</param>
        /// <returns>result</returns>
        public static bool Extract(string contentFile, string destFolder)
        {
            try
            {
                using (ZipInputStream s = new ZipInputStream(File.OpenRead(contentFile)))
                {
                    ZipEntry theEntry;

                    while ((theEntry = s.GetNextEntry()) != null)
                    {
                        Console.WriteLine(theEntry.Name);

                        string directoryName = Path.GetDirectoryName(theEntry.Name);
                        string fileName = Path.GetFileName(theEntry.Name);

                        // The destination is created inside the loop, so an archive with no
                        // entries leaves no folder behind.
                        if (!Directory.Exists(destFolder))
                        {
                            Directory.CreateDirectory(destFolder);
                        }

                        // create directory
                        string entryFolder = destFolder;
                        if (directoryName.Length > 0)
                        {
                            entryFolder = Path.Combine(destFolder, directoryName);
                            // An entry whose resolved folder falls outside destFolder, for example
                            // one using "..", is skipped, not extracted.
                            if (!IsPathInFolder(destFolder, entryFolder))
                            {
                                continue;
                            }

                            Directory.CreateDirectory(entryFolder);
                        }

                        if (fileName != string.Empty)
                        {
                            string entryFile = Path.Combine(entryFolder, fileName);
                            // The full file path is checked too, since the file name alone could
                            // also lead out of destFolder.
                            if (!IsPathInFolder(destFolder, entryFile))
                            {
                                continue;
                            }

                            // File.Create overwrites any existing file of the same name.
                            using (FileStream streamWriter = File.Create(entryFile))
                            {
                                int size = 2048;
                                byte[] data = new byte[2048];

                                while (true)
                                {
                                    // Read returns 0 at the end of the current entry's data, which
                                    // ends the copy for this entry.
                                    size = s.Read(data, 0, data.Length);

                                    if (size > 0)
                                    {
                                        streamWriter.Write(data, 0, size);
                                    }
                                    else
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure, including a missing or corrupt archive, is logged and reported as
                // false; files written before the failure remain.
                LogErrorTrace(ex.Message);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Check whether a path lies within the given folder
        /// </summary>
        /// <param name="folder">base folder</param>
        /// <param name="path">path to check</param>
        /// <returns>true if the path is inside the folder</returns>
        private static bool IsPathInFolder(string folder, string path)
        {
            char[] separators = new char[] { Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar };
            // Both paths get exactly one trailing separator, so "C:\\dest" does not accept
            // "C:\\dest2\\x" as inside it.
            string root = Path.GetFullPath(folder).TrimEnd(separators) + Path.DirectorySeparatorChar;
            string full = Path.GetFullPath(path).TrimEnd(separators) + Path.DirectorySeparatorChar;
            // The comparison ignores case, matching Windows file system behaviour.
            return full.StartsWith(root, StringComparison.OrdinalIgnoreCase);
        }

        #endregion ICSharpCode.SharpZipLib.Zip

        /// <summary>
        /// Copy or Paste Datagrid cell value from excel file or text file.
        /// Get string and setup valud into the grid cell 
        /// </summary>
        /// <param name="sender">The event source.</param>
        /// <param name="e">KeyEventArgs that contains the event data.</param>
        /// <param name="copyPasteCellValue">An instance method paste data to cell</param>
        public static void DataGrid_PreviewKeyDown(object sender, KeyEventArgs e, ICopyPasteCellValue copyPasteCellValue)
        {
            // Only Ctrl+C and Ctrl+V are handled; every other key goes through to the grid
            // untouched.
            if ((e.Key == Key.C && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control) || (e.Key == Key.V && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control))
            {
                DataGrid grid = sender as DataGrid;
                if (grid.CurrentItem != null)
                {
                    DataGridRow row = (DataGridRow)grid.ItemContainerGenerator.ContainerFromItem(grid.CurrentItem);
                    // While the row is being edited the key is left to the cell editor, so the
                    // text box's own copy and paste still works.
                    if (row != null && !row.IsEditing)
                    {
                        if (e.Key == Key.C && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
                        {
                            if (copyPasteCellValue.CopyCell_CanExecute())
                            {
                                copyPasteCellValue.CopyCell_Executed();
                            }

                            // Marked handled even when copying is not allowed, so the grid's
                            // built-in copy does not run.
                            e.Handled = true;
                            return;
                        }

                        // If not, paste text value to grid cell
                        if (e.Key == Key.V && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
                        {
                            if (copyPasteCellValue.PasteCell_CanExecute())
                            {
                                copyPasteCellValue.PasteCell_Executed();
                            }

                            // Marked handled even when pasting is not allowed, so the grid's
                            // built-in paste does not run.
                            e.Handled = true;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Get string from assemmbly's resources
        /// </summary>
        /// <param name="assembly">(e.g. "People.dll")The name of the assembly file, it should be in the folder where your assembly file. If null, Assembly.GetExecutingAssembly()/></param>
        /// <param name="className">(e.g."AddressBook.People")The assembly's class name.</param>
        /// <param name="resourceKey">Resource key name. </param>
        /// <returns>The requested string.</returns>
        public static string GetStringFromAssembly(string assembly, string className, string resourceKey)
        {
            try
            {
                Assembly asm = GetAssembly(assembly);

                ResourceManager rm = new ResourceManager(className, asm);

                // Looks up the current culture, not the UI culture; a missing key returns null,
                // not the fallback.
                return rm.GetString(resourceKey, CultureInfo.CurrentCulture);
            }
            catch (Exception)
            {
                // Any failure, such as a missing class name or resource set, shows the localized
                // "Unknown" text instead of throwing.
                return Autodesk.Aec.Content.CatalogEditor.Properties.Resources.Unknown;
            }
        }

        /// <summary>
        /// Find assembly by assembly name string
        /// </summary>
        /// <param name="assembly">(e.g. "People.dll")The name of the assembly file.</param>
        /// <returns>assembly instance</returns>
        private static System.Reflection.Assembly GetAssembly(string assembly)
        {
            try
            {
                Assembly a;

                // if assembly is null 
                if (assembly == null)
                {
                    // A null name means the assembly holding this class, and it is not cached.
                    a = Assembly.GetExecutingAssembly();
                }

                // this assembly is already cached
                else if (assemblies.ContainsKey(assembly))
                {
                    a = assemblies[assembly];
                }
                else
                {
                    // full path
                    string fullpath = Path.Combine(System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), assembly);
                    // The file is looked for beside the executing assembly; assembly must be a
                    // file name relative to that folder.
                    a = Assembly.LoadFile(fullpath);

                    // Cached by the name as passed, so one file reached by two different spellings
                    // is loaded twice.
                    assemblies.Add(assembly, a);
                }

                return a;
            }
            catch
            {
                // A load failure returns null, and the ResourceManager call then fails;
                // GetStringFromAssembly catches that and returns its fallback.
                return null;
            }
        }
    }
}
