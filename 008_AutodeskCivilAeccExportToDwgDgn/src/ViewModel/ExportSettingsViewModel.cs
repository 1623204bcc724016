/*
 * Holds the options of the export settings dialog and keeps them between dialogs of one session.
 * The static s_ fields hold the last applied values. The constructor copies them into the bound
 * instance properties, so edits stay on the instance until Apply copies them back, and an instance
 * dropped without Apply changes nothing. Only the DWG version goes to application settings, stored
 * as an int and saved, so it alone outlives the process. Each property setter raises change
 * notification for binding, and the ItemsXxx lists supply combo box choices as text and value
 * pairs.
 */
using System.Collections.Generic;
using System.Linq;
using Autodesk.Civil.AeccExportToDwgDgn.Source;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    /// <summary>
    /// The export settings (drawing format, DGN seed, standards and mapping files, DGN version,
    /// mapping setup, units and color handling). Every instance starts from the values last applied
    /// in this session; the drawing format is the DwgFileFormat setting.
    /// </summary>
    public class ExportSettingsViewModel : ViewModelBase
    {
        /// <summary>
        /// Values shared by every instance; these initial values are the defaults until the first
        /// Apply, and as statics they reset when the application restarts.
        /// </summary>
        static string s_seedFile = string.Empty;
        static string s_dwsFile = string.Empty;
        static bool s_useRemappingFile = false;
        static string s_remappingFile = string.Empty;
        static ViewModelEnum.DgnVersion s_dgnVersion = ViewModelEnum.DgnVersion.V8;
        static string s_dgnMappingSetup = Properties.Resources.DGNMappingSetupStandard;
        static ViewModelEnum.DgnConversionUnits s_dgnConversionUnits = ViewModelEnum.DgnConversionUnits.Master;
        static bool s_replaceByLayer = false;
        static bool s_remapColorBook = false;
        static ViewModelEnum.AcadColorBookRemapOption s_colorBookRemapOption = ViewModelEnum.AcadColorBookRemapOption.UseAcadColorBookColor;

        /// <summary>
        /// The ItemsXxx properties already exist here because their initializers run before this
        /// constructor body.
        /// </summary>
        public ExportSettingsViewModel()
        {
            SeedFile = s_seedFile;
            DwsFile = s_dwsFile;
            UseRemappingFile = s_useRemappingFile;
            RemappingFile = s_remappingFile;
            SelectedDgnVersion = s_dgnVersion;
            SelectedDgnMappingSetup = s_dgnMappingSetup;
            SelectedDgnConversionUnits = s_dgnConversionUnits;
            ReplaceByLayerPropertiesWithLayerProperties = s_replaceByLayer;
            RemapColorBookToIndexChecked = s_remapColorBook;
            SelectedAcadColorBookRemapOption = s_colorBookRemapOption;
            // The setting holds the enum as an int; the cast does not check the number, so a
            // stored value outside DwgVersion is kept as it is.
            SelectedDwgVersion = (ViewModelEnum.DwgVersion)Properties.Settings.Default.DwgFileFormat;

            // Choices appear in append order: the current format first, then older formats from
            // newest to oldest; each Key is the localized text shown and each Value is the enum
            // stored in the selection.
            ItemsDwgVersion.Append(Properties.Resources.DWGVersionCurrent, ViewModelEnum.DwgVersion.Current);
            ItemsDwgVersion.Append(Properties.Resources.DWGVersion2013, ViewModelEnum.DwgVersion.AutoCAD2013);
            ItemsDwgVersion.Append(Properties.Resources.DWGVersion2010, ViewModelEnum.DwgVersion.AutoCAD2010);
            ItemsDwgVersion.Append(Properties.Resources.DWGVersion2007, ViewModelEnum.DwgVersion.AutoCAD2007);
            ItemsDwgVersion.Append(Properties.Resources.DWGVersion2004, ViewModelEnum.DwgVersion.AutoCAD2004);
            ItemsDwgVersion.Append(Properties.Resources.DWGVersion2000, ViewModelEnum.DwgVersion.AutoCAD2000);
            ItemsDgnVersion.Append(Properties.Resources.DGNVersionV7, ViewModelEnum.DgnVersion.V7);
            ItemsDgnVersion.Append(Properties.Resources.DGNVersionV8, ViewModelEnum.DgnVersion.V8);
            ItemsDgnConversionUnits.Append(Properties.Resources.DGNConversionUnitsMaster, ViewModelEnum.DgnConversionUnits.Master);
            ItemsDgnConversionUnits.Append(Properties.Resources.DGNConversionUnitsSub, ViewModelEnum.DgnConversionUnits.Sub);
            // The default held in s_colorBookRemapOption, UseAcadColorBookColor, is the first of
            // these three choices.
            ItemsAcadColorBookRemapOption.Append(Properties.Resources.STRING_USE_ACAD_COLOR_BOOK_COLOR, ViewModelEnum.AcadColorBookRemapOption.UseAcadColorBookColor);
            ItemsAcadColorBookRemapOption.Append(Properties.Resources.STRING_USE_RGB_COLOR, ViewModelEnum.AcadColorBookRemapOption.UseRgbColor);
            ItemsAcadColorBookRemapOption.Append(Properties.Resources.STRING_USE_ACAD_COLOR_INDEX, ViewModelEnum.AcadColorBookRemapOption.UseAcadColorIndex);
        }

        /// <summary>
        /// Created by the property initializers, which run before the constructor body that appends
        /// the choices.
        /// </summary>
        public ItemsSourceOf<ViewModelEnum.DwgVersion> ItemsDwgVersion { get; } = new ItemsSourceOf<ViewModelEnum.DwgVersion>();
        public ItemsSourceOf<ViewModelEnum.DgnVersion> ItemsDgnVersion { get; } = new ItemsSourceOf<ViewModelEnum.DgnVersion>();
        public ItemsSourceOf<ViewModelEnum.DgnConversionUnits> ItemsDgnConversionUnits { get; } = new ItemsSourceOf<ViewModelEnum.DgnConversionUnits>();
        public ItemsSourceOf<ViewModelEnum.AcadColorBookRemapOption> ItemsAcadColorBookRemapOption { get; } = new ItemsSourceOf<ViewModelEnum.AcadColorBookRemapOption>();

        /// <summary>The mapping setups of the DGN settings file.</summary>
        public List<string> ItemsDgnMappingSetup
        {
            // Built anew on every read from the global setups list, so it shows the names current
            // at that moment, but no change notification is raised when that list changes.
            get { return DgnSetupsIniFile.GlobalDgnSetupsIniFile._dgnMappingSetups.Select(s => s.Name).ToList(); }
        }

        public bool IsMicroStationInstalled
        {
            // Read from Utils on each access; no notification is raised if that value changes.
            get { return Utils.IsMicroStationInstalled; }
        }

        /// <summary>
        /// Not among the static values, so each instance starts at the enum's zero value and the
        /// choice is not carried to the next dialog.
        /// </summary>
        ViewModelEnum.ExportFileType _selectedExportFileType;
        public ViewModelEnum.ExportFileType SelectedExportFileType
        {
            get { return _selectedExportFileType; }
            // IsExportToDgn has no setter or field of its own, so its notification is raised here
            // whenever the file type changes; without it a bound DGN-only control would not
            // update.
            set { _selectedExportFileType = value; NotifyPropertyChanged("SelectedExportFileType"); NotifyPropertyChanged("IsExportToDgn"); }
        }

        public bool IsExportToDgn
        {
            // For example, ExDgn gives true and any other file type gives false.
            get { return SelectedExportFileType == ViewModelEnum.ExportFileType.ExDgn; }
        }

        ViewModelEnum.DwgVersion _selectedDwgVersion;
        public ViewModelEnum.DwgVersion SelectedDwgVersion
        {
            get { return _selectedDwgVersion; }
            set { _selectedDwgVersion = value; NotifyPropertyChanged("SelectedDwgVersion"); }
        }

        string _seedFile;
        public string SeedFile
        {
            get { return _seedFile; }
            set { _seedFile = value; NotifyPropertyChanged("SeedFile"); }
        }

        string _dwsFile;
        public string DwsFile
        {
            get { return _dwsFile; }
            set { _dwsFile = value; NotifyPropertyChanged("DwsFile"); }
        }

        bool _useRemappingFile;
        public bool UseRemappingFile
        {
            get { return _useRemappingFile; }
            set { _useRemappingFile = value; NotifyPropertyChanged("UseRemappingFile"); }
        }

        string _remappingFile;
        public string RemappingFile
        {
            get { return _remappingFile; }
            set { _remappingFile = value; NotifyPropertyChanged("RemappingFile"); }
        }

        ViewModelEnum.DgnVersion _selectedDgnVersion;
        public ViewModelEnum.DgnVersion SelectedDgnVersion
        {
            get { return _selectedDgnVersion; }
            set { _selectedDgnVersion = value; NotifyPropertyChanged("SelectedDgnVersion"); }
        }

        string _selectedDgnMappingSetup;
        public string SelectedDgnMappingSetup
        {
            get { return _selectedDgnMappingSetup; }
            set { _selectedDgnMappingSetup = value; NotifyPropertyChanged("SelectedDgnMappingSetup"); }
        }

        ViewModelEnum.DgnConversionUnits _selectedDgnConversionUnits;
        public ViewModelEnum.DgnConversionUnits SelectedDgnConversionUnits
        {
            get { return _selectedDgnConversionUnits; }
            set { _selectedDgnConversionUnits = value; NotifyPropertyChanged("SelectedDgnConversionUnits"); }
        }

        bool _replaceByLayer;
        public bool ReplaceByLayerPropertiesWithLayerProperties
        {
            get { return _replaceByLayer; }
            set { _replaceByLayer = value; NotifyPropertyChanged("ReplaceByLayerPropertiesWithLayerProperties"); }
        }

        bool _remapColorBook;
        public bool RemapColorBookToIndexChecked
        {
            get { return _remapColorBook; }
            set { _remapColorBook = value; NotifyPropertyChanged("RemapColorBookToIndexChecked"); }
        }

        ViewModelEnum.AcadColorBookRemapOption _colorBookRemapOption;
        public ViewModelEnum.AcadColorBookRemapOption SelectedAcadColorBookRemapOption
        {
            get { return _colorBookRemapOption; }
            set { _colorBookRemapOption = value; NotifyPropertyChanged("SelectedAcadColorBookRemapOption"); }
        }

        /// <summary>Keeps these values for the export and the next settings; saves the drawing format.</summary>
        public void Apply()
        {
            // Copies each value back to its static counterpart so the next constructed instance
            // starts from it.
            s_seedFile = SeedFile;
            s_dwsFile = DwsFile;
            s_useRemappingFile = UseRemappingFile;
            s_remappingFile = RemappingFile;
            s_dgnVersion = SelectedDgnVersion;
            s_dgnMappingSetup = SelectedDgnMappingSetup;
            s_dgnConversionUnits = SelectedDgnConversionUnits;
            s_replaceByLayer = ReplaceByLayerPropertiesWithLayerProperties;
            s_remapColorBook = RemapColorBookToIndexChecked;
            s_colorBookRemapOption = SelectedAcadColorBookRemapOption;
            // The DWG version is stored as its int value, and Save persists the application
            // settings, so this one choice survives a restart.
            Properties.Settings.Default.DwgFileFormat = (int)SelectedDwgVersion;
            Properties.Settings.Default.Save();
        }
    }
}
