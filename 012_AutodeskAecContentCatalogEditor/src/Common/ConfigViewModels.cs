/*
 * Wraps the editor's configuration objects in bindable view models: dialog options, recent files,
 * window placement and the per-industry column display settings. Each view model keeps the
 * configuration object it was given and reads and writes through to it, so changes land in that
 * shared object. The column display classes nest industry, part type and attribute. Each of them
 * keeps an observable collection parallel to the underlying configuration list and updates both on
 * every add or move. A value converter between bool and Visibility closes the file.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Data;

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    /// <summary>Whether the data validation warning is shown, and the warning to show.</summary>
    public class AppConfigDataValidationViewModel : UIContextBase
    {
        /// <summary>
        /// Kept from construction; IsDialogShownAgain reads and writes its DataValidationOption
        /// directly.
        /// </summary>
        private readonly CatalogEditorAppConfig appConfig;
        private string warningMsg;

        public AppConfigDataValidationViewModel(CatalogEditorAppConfig appConfig)
        {
            this.appConfig = appConfig;
        }

        public bool IsDialogShownAgain
        {
            get { return this.appConfig.DataValidationOption; }
            set
            {
                // Notifies only on a real change, so setting the same value again raises nothing.
                if (this.appConfig.DataValidationOption != value)
                {
                    this.appConfig.DataValidationOption = value;
                    this.OnPropertyChanged("IsDialogShownAgain");
                }
            }
        }

        public string WarningMsg
        {
            get { return this.warningMsg; }
            // Always notifies, even when the message is unchanged.
            set { this.warningMsg = value; this.OnPropertyChanged("WarningMsg"); }
        }
    }

    /// <summary>The start-up behaviour kept in the settings.</summary>
    public class AppConfigStartupOptionViewModel : UIContextBase
    {
        private readonly CatalogEditorAppConfig appConfig;

        public AppConfigStartupOptionViewModel(CatalogEditorAppConfig appConfig)
        {
            this.appConfig = appConfig;
        }

        public StartupBehaviorOption StartupBehaviorOption
        {
            get { return this.appConfig.StartupOption; }
            // Unlike IsDialogShownAgain, this notifies even when the value is unchanged.
            set { this.appConfig.StartupOption = value; this.OnPropertyChanged("StartupBehaviorOption"); }
        }
    }

    /// <summary>One entry of the recent files menu.</summary>
    public class RecentFileViewModel
    {
        public RecentFileViewModel(string fileName)
        {
            this.FileName = fileName;
        }

        public string FileName { get; private set; }
    }

    /// <summary>The recent catalog files (newest first) and the folders the file dialogs start in.</summary>
    public class AppConfigRecentFilesViewModel : UIContextBase
    {
        /// <summary>How many files the recent list keeps.</summary>
        public const int MaxRecentFiles = 10;

        private readonly CatalogEditorAppConfig appConfig;
        /// <summary>
        /// Holds the same file names as appConfig.RecentFiles, in the same order; every method
        /// below changes both lists together to keep them aligned.
        /// </summary>
        private readonly ObservableCollection<RecentFileViewModel> recentFiles;

        public AppConfigRecentFilesViewModel(CatalogEditorAppConfig appConfig)
        {
            this.appConfig = appConfig;
            // Built once from the configuration; later changes made to appConfig.RecentFiles
            // outside this class are not reflected here.
            this.recentFiles = new ObservableCollection<RecentFileViewModel>(appConfig.RecentFiles.Select(f => new RecentFileViewModel(f)));
        }

        public ObservableCollection<RecentFileViewModel> RecentFiles
        {
            get { return this.recentFiles; }
        }

        public string OpenCatalogInitialDirectory
        {
            get { return this.appConfig.OpenCatalogInitialDirectory; }
            // Written straight to the configuration without change notification, as is
            // OpenContentInitialDirectory.
            set { this.appConfig.OpenCatalogInitialDirectory = value; }
        }

        public string OpenContentInitialDirectory
        {
            get { return this.appConfig.OpenContentInitialDirectory; }
            set { this.appConfig.OpenContentInitialDirectory = value; }
        }

        /// <summary>Puts the file at the top of the list (once), dropping the oldest beyond the limit.</summary>
        public void InsertIntoRecentList(string fileName)
        {
            // Removing first moves a file that is already listed instead of listing it twice; for
            // example, [a, b, c] with b inserted becomes [b, a, c].
            this.RemoveFromRecentList(fileName);
            this.recentFiles.Insert(0, new RecentFileViewModel(fileName));
            this.appConfig.RecentFiles.Insert(0, fileName);
            // Trims from the end of both lists, so when ten entries are already listed a new file
            // pushes out the oldest one.
            while (this.recentFiles.Count > MaxRecentFiles)
            {
                this.recentFiles.RemoveAt(this.recentFiles.Count - 1);
                this.appConfig.RecentFiles.RemoveAt(this.appConfig.RecentFiles.Count - 1);
            }
        }

        public void RemoveFromRecentList(string fileName)
        {
            // Runs backwards so RemoveAt does not shift entries not yet visited. The ordinal
            // case-insensitive match treats paths that differ only in letter case as the same file
            // and removes every such match.
            for (int i = this.recentFiles.Count - 1; i >= 0; i--)
            {
                if (string.Equals(this.recentFiles[i].FileName, fileName, StringComparison.OrdinalIgnoreCase))
                {
                    this.recentFiles.RemoveAt(i);
                }
            }

            this.appConfig.RecentFiles.RemoveAll(f => string.Equals(f, fileName, StringComparison.OrdinalIgnoreCase));
        }
    }

    /// <summary>The main window's placement and splitter sizes kept in the settings.</summary>
    public class AppConfigWindowStateViewModel : UIContextBase
    {
        private readonly MainWindowWindowState state;

        public AppConfigWindowStateViewModel(CatalogEditorAppConfig appConfig)
        {
            // Keeps the window state object itself; the properties below read and write it
            // directly and raise no change notification.
            this.state = appConfig.MainWindowWindowState;
        }

        public WindowState MainWindowState { get { return this.state.WindowState; } set { this.state.WindowState = value; } }
        public double MainWindowLeft { get { return this.state.Left; } set { this.state.Left = value; } }
        public double MainWindowTop { get { return this.state.Top; } set { this.state.Top = value; } }
        public double MainWindowWidth { get { return this.state.Width; } set { this.state.Width = value; } }
        public double MainWindowHeight { get { return this.state.Height; } set { this.state.Height = value; } }
        public double NavigationViewPanelWidth { get { return this.state.NavigationViewPanelWidth; } set { this.state.NavigationViewPanelWidth = value; } }
        public double ConnectionPointViewPanelHeight { get { return this.state.ConnectionPointViewPanelHeight; } set { this.state.ConnectionPointViewPanelHeight = value; } }
    }

    /// <summary>Display state (order and visibility) of one grid column.</summary>
    public class CatalogAttributeConfigViewModel : UIContextBase
    {
        public CatalogAttributeConfigViewModel(CatalogAttributeConfig config)
        {
            this.Config = config;
        }

        public CatalogAttributeConfig Config { get; private set; }

        public string Name
        {
            get { return this.Config.Name; }
        }

        public bool IsVisible
        {
            get { return this.Config.IsVisible; }
            set
            {
                if (this.Config.IsVisible != value)
                {
                    this.Config.IsVisible = value;
                    this.OnPropertyChanged("IsVisible");
                }
            }
        }
    }

    /// <summary>Column display states of one grid, in display order.</summary>
    public abstract class CatalogAttributeListConfigViewModel : UIContextBase
    {
        private readonly List<CatalogAttributeConfig> configs;
        private readonly ObservableCollection<CatalogAttributeConfigViewModel> attributes;

        protected CatalogAttributeListConfigViewModel(List<CatalogAttributeConfig> configs)
        {
            this.configs = configs;
            // Wraps each configuration in list order, so attributes[i] stands for configs[i];
            // AddAttribute and RecorderAttribute rely on that pairing.
            this.attributes = new ObservableCollection<CatalogAttributeConfigViewModel>(configs.Select(c => new CatalogAttributeConfigViewModel(c)));
        }

        public ObservableCollection<CatalogAttributeConfigViewModel> Attributes
        {
            get { return this.attributes; }
        }

        public CatalogAttributeConfigViewModel GetAttributeViewModel(string name)
        {
            // Ordinal, case-sensitive match that returns the first attribute with the name, or
            // null when none has it.
            return this.attributes.FirstOrDefault(a => string.Equals(a.Name, name, StringComparison.Ordinal));
        }

        public void AddAttribute(CatalogAttributeConfigViewModel attribute)
        {
            this.attributes.Add(attribute);
            // Also appended to the configuration list so both stay in the same order.
            this.configs.Add(attribute.Config);
        }

        /// <summary>Moves a column to the display index the user dragged it to.</summary>
        public void RecorderAttribute(CatalogAttributeConfigViewModel attribute, int displayIndex)
        {
            // An attribute not in the list gives -1 here, which the guard below rejects.
            int oldIndex = this.attributes.IndexOf(attribute);
            // Unknown attributes, an index outside 0 to Count - 1 and a move to the same place all
            // leave both lists unchanged.
            if (attribute == null || oldIndex < 0 || displayIndex < 0 || displayIndex >= this.attributes.Count || oldIndex == displayIndex)
            {
                return;
            }

            this.attributes.Move(oldIndex, displayIndex);
            // Mirrors Move on the configuration list; for example, with [A, B, C] and A moved to
            // 2, the removal gives [B, C] and the insert at 2 gives [B, C, A], matching the
            // collection.
            this.configs.RemoveAt(oldIndex);
            this.configs.Insert(displayIndex, attribute.Config);
        }
    }

    public class CatalogPartTypeConfigViewModel : CatalogAttributeListConfigViewModel
    {
        /// <summary>
        /// The base receives the configuration's own attribute list, so column reorders and
        /// additions change this part type's configuration.
        /// </summary>
        public CatalogPartTypeConfigViewModel(CatalogPartTypeConfig config)
            : base(config.Attributes)
        {
            this.Config = config;
        }

        public CatalogPartTypeConfig Config { get; private set; }

        public string Name
        {
            get { return this.Config.Name; }
        }
    }

    public class CatalogConnectionPointConfigViewModel : CatalogAttributeListConfigViewModel
    {
        public CatalogConnectionPointConfigViewModel(CatalogConnectionPointConfig config)
            : base(config.Attributes)
        {
        }
    }

    public class CatalogIndustryConfigViewModel : UIContextBase
    {
        private readonly ObservableCollection<CatalogPartTypeConfigViewModel> partTypes;

        public CatalogIndustryConfigViewModel(CatalogIndustryConfig config)
        {
            this.Config = config;
            // Wraps part types in configuration order; AddPartType appends to both lists to keep
            // them paired.
            this.partTypes = new ObservableCollection<CatalogPartTypeConfigViewModel>(config.PartTypes.Select(p => new CatalogPartTypeConfigViewModel(p)));
            // The connection point gets the same column list handling as a part type, through the
            // shared base.
            this.ConnectionPoint = new CatalogConnectionPointConfigViewModel(config.ConnectionPoint);
        }

        public CatalogIndustryConfig Config { get; private set; }

        public string Name
        {
            get { return this.Config.Name; }
        }

        public CatalogConnectionPointConfigViewModel ConnectionPoint { get; private set; }

        public ObservableCollection<CatalogPartTypeConfigViewModel> PartTypes
        {
            get { return this.partTypes; }
        }

        public CatalogPartTypeConfigViewModel GetPartTypeViewModel(string name)
        {
            // Ordinal, case-sensitive lookup that returns null when no part type has the name.
            return this.partTypes.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.Ordinal));
        }

        public void AddPartType(CatalogPartTypeConfigViewModel partType)
        {
            this.partTypes.Add(partType);
            this.Config.PartTypes.Add(partType.Config);
        }
    }

    /// <summary>The column display configuration of all industries (saved as ColumnDisplayConfig.xml).</summary>
    public class CatalogAttributeDisplayConfigViewModel : UIContextBase
    {
        private readonly CatalogAttributeDisplayConfig config;
        private readonly ObservableCollection<CatalogIndustryConfigViewModel> industries;

        public CatalogAttributeDisplayConfigViewModel(CatalogAttributeDisplayConfig config)
        {
            this.config = config;
            // Wraps every industry, and through that constructor every part type and connection
            // point, when this view model is created.
            this.industries = new ObservableCollection<CatalogIndustryConfigViewModel>(config.Industries.Select(i => new CatalogIndustryConfigViewModel(i)));
        }

        public ObservableCollection<CatalogIndustryConfigViewModel> Industries
        {
            get { return this.industries; }
        }

        public CatalogIndustryConfigViewModel GetIndustryViewModel(string name)
        {
            return this.industries.FirstOrDefault(i => string.Equals(i.Name, name, StringComparison.Ordinal));
        }

        public void AddIndustry(CatalogIndustryConfigViewModel industry)
        {
            this.industries.Add(industry);
            this.config.Industries.Add(industry.Config);
        }
    }

    /// <summary>What the catalog file information dialog shows.</summary>
    public class CatalogFileInfoViewModel : UIContextBase
    {
        private readonly CatalogMediator catalogMediator;

        public CatalogFileInfoViewModel(CatalogMediator catalogMediator)
        {
            this.catalogMediator = catalogMediator;
        }

        private FileInfo File
        {
            // Creates a new FileInfo on every access, so each property reads the file's current
            // state; Length throws FileNotFoundException when the file does not exist.
            get { return new FileInfo(this.catalogMediator.CatalogFilePath); }
        }

        public string CatalogShortFileName { get { return Path.GetFileName(this.catalogMediator.CatalogFilePath); } }
        public string CatalogId { get { return this.catalogMediator.CatalogId; } }
        public string CatalogUnit
        {
            get
            {
                CaMgdUnitSystem unit = this.catalogMediator.UnitSystem;
                // The unit's enum name is the resource key; when no localized text exists for it,
                // the name itself is shown.
                return Properties.Resources.ResourceManager.GetString(unit.ToString(), Properties.Resources.Culture) ?? unit.ToString();
            }
        }
        public string Version { get { return this.catalogMediator.Version; } }
        public string VersionName { get { return Path.GetFileNameWithoutExtension(this.catalogMediator.CatalogFilePath); } }
        public string Location { get { return Path.GetDirectoryName(this.catalogMediator.CatalogFilePath); } }
        /// <summary>
        /// Rounds up to whole kilobytes: 0 bytes gives 0 KB, 1 to 1024 bytes give 1 KB and 1025
        /// bytes give 2 KB; N0 adds the culture's group separators.
        /// </summary>
        public string Size { get { return string.Format(CultureInfo.CurrentCulture, "{0:N0} KB", (this.File.Length + 1023) / 1024); } }
        public string Created { get { return this.File.CreationTime.ToString(CultureInfo.CurrentCulture); } }
        public string Modified { get { return this.File.LastWriteTime.ToString(CultureInfo.CurrentCulture); } }
        public string Accessed { get { return this.File.LastAccessTime.ToString(CultureInfo.CurrentCulture); } }
    }

    /// <summary>
    /// Turns true into Visible and false into Collapsed, and a Visibility back into a bool (either
    /// side may be the bool, e.g. a column's Visibility shown as a check box).
    /// </summary>
    public class BoolToVisibilityConverter : IValueConverter
    {
        /// <summary>
        /// One shared instance serves all bindings; the converter keeps no state.
        /// </summary>
        public static readonly BoolToVisibilityConverter Instance = new BoolToVisibilityConverter();

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is Visibility)
            {
                // Visible gives true; Hidden and Collapsed give false.
                return (Visibility)value == Visibility.Visible;
            }

            // Null and any value that is not a bool give Collapsed.
            return value is bool && (bool)value ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Convert already tells the direction from the value's type, so the way back reuses
            // it.
            return this.Convert(value, targetType, parameter, culture);
        }
    }
}
