namespace Autodesk.Aec.Content.CatalogEditor.Properties
{
    using System;

    /// <summary>The program's strings (Resources.resx) and its banner image.</summary>
    public class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        public static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                {
                    resourceMan = new global::System.Resources.ResourceManager("Autodesk.Aec.Content.CatalogEditor.Properties.Resources", typeof(Resources).Assembly);
                }

                return resourceMan;
            }
        }

        public static global::System.Globalization.CultureInfo Culture { get; set; }

        /// <summary>The wizard banner (a blank placeholder image).</summary>
        public static global::System.Drawing.Bitmap Banner
        {
            get
            {
                using (var stream = typeof(Resources).Assembly.GetManifestResourceStream("Autodesk.Aec.Content.CatalogEditor.Properties.Banner.png"))
                {
                    return new global::System.Drawing.Bitmap(stream);
                }
            }
        }

        public static string AddPartWizardBannerTitle => ResourceManager.GetString("AddPartWizardBannerTitle", Culture);
        public static string ConnectionPointsPageTitle => ResourceManager.GetString("ConnectionPointsPageTitle", Culture);
        public static string ContentConnectionPointsPageDescription => ResourceManager.GetString("ContentConnectionPointsPageDescription", Culture);
        public static string ContentFileFilter => ResourceManager.GetString("ContentFileFilter", Culture);
        public static string ContentModelPropertiesPageDescription => ResourceManager.GetString("ContentModelPropertiesPageDescription", Culture);
        public static string DescriptionColumnHeader => ResourceManager.GetString("DescriptionColumnHeader", Culture);
        public static string FidManufacturOpenEditItem => ResourceManager.GetString("FidManufacturOpenEditItem", Culture);
        public static string FileFilterCatalog => ResourceManager.GetString("FileFilterCatalog", Culture);
        public static string FileNameNewCatalog => ResourceManager.GetString("FileNameNewCatalog", Culture);
        public static string FilterItemBlanks => ResourceManager.GetString("FilterItemBlanks", Culture);
        public static string FilterItemSelectAll => ResourceManager.GetString("FilterItemSelectAll", Culture);
        public static string GeneralPageDescription => ResourceManager.GetString("GeneralPageDescription", Culture);
        public static string GeneralPageTitle => ResourceManager.GetString("GeneralPageTitle", Culture);
        public static string ModelPropertiesPageTitle => ResourceManager.GetString("ModelPropertiesPageTitle", Culture);
        public static string MsgCannotRemovedWarning => ResourceManager.GetString("MsgCannotRemovedWarning", Culture);
        public static string MsgCatalogFileAccess => ResourceManager.GetString("MsgCatalogFileAccess", Culture);
        public static string MsgCatalogFileAccessViolation => ResourceManager.GetString("MsgCatalogFileAccessViolation", Culture);
        public static string MsgCatalogFileInvalidPath => ResourceManager.GetString("MsgCatalogFileInvalidPath", Culture);
        public static string MsgCatalogFileNewFailed => ResourceManager.GetString("MsgCatalogFileNewFailed", Culture);
        public static string MsgCatalogFileOpenFailed => ResourceManager.GetString("MsgCatalogFileOpenFailed", Culture);
        public static string MsgCatalogFileRefreshFailed => ResourceManager.GetString("MsgCatalogFileRefreshFailed", Culture);
        public static string MsgCatalogFileSaveAsFailed => ResourceManager.GetString("MsgCatalogFileSaveAsFailed", Culture);
        public static string MsgCatalogFileSaveAsReadOnlyFile => ResourceManager.GetString("MsgCatalogFileSaveAsReadOnlyFile", Culture);
        public static string MsgCatalogFileSaveFailed => ResourceManager.GetString("MsgCatalogFileSaveFailed", Culture);
        public static string MsgColumnValueRequired => ResourceManager.GetString("MsgColumnValueRequired", Culture);
        public static string MsgConfirmDeletePart => ResourceManager.GetString("MsgConfirmDeletePart", Culture);
        public static string MsgConfirmDeletePartFamily => ResourceManager.GetString("MsgConfirmDeletePartFamily", Culture);
        public static string MsgConfirmDeleteReferenceData => ResourceManager.GetString("MsgConfirmDeleteReferenceData", Culture);
        public static string MsgConfirmSave => ResourceManager.GetString("MsgConfirmSave", Culture);
        public static string MsgConfirmSaveChanges => ResourceManager.GetString("MsgConfirmSaveChanges", Culture);
        public static string MsgConfirmWizardCancel => ResourceManager.GetString("MsgConfirmWizardCancel", Culture);
        public static string MsgDirectImportDescriptionContentFormat => ResourceManager.GetString("MsgDirectImportDescriptionContentFormat", Culture);
        public static string MsgDirectImportDescriptionTitle => ResourceManager.GetString("MsgDirectImportDescriptionTitle", Culture);
        public static string MsgErrorRenamePartFamily => ResourceManager.GetString("MsgErrorRenamePartFamily", Culture);
        public static string MsgErrorRenamePartFamilybyEmpty => ResourceManager.GetString("MsgErrorRenamePartFamilybyEmpty", Culture);
        public static string MsgInputRequired => ResourceManager.GetString("MsgInputRequired", Culture);
        public static string MsgIntegerSizeOverflow => ResourceManager.GetString("MsgIntegerSizeOverflow", Culture);
        public static string MsgInvalidBoolean => ResourceManager.GetString("MsgInvalidBoolean", Culture);
        public static string MsgInvalidContentPackage => ResourceManager.GetString("MsgInvalidContentPackage", Culture);
        public static string MsgInvalidDouble => ResourceManager.GetString("MsgInvalidDouble", Culture);
        public static string MsgInvalidInteger => ResourceManager.GetString("MsgInvalidInteger", Culture);
        public static string MsgNewPartFamilyNameEmpty => ResourceManager.GetString("MsgNewPartFamilyNameEmpty", Culture);
        public static string MsgOutOfRangeErrorFormat => ResourceManager.GetString("MsgOutOfRangeErrorFormat", Culture);
        public static string MsgPartAlreadyExists => ResourceManager.GetString("MsgPartAlreadyExists", Culture);
        public static string MsgPrecisionErrorFormat => ResourceManager.GetString("MsgPrecisionErrorFormat", Culture);
        public static string MsgSaveReferenceDataFailed => ResourceManager.GetString("MsgSaveReferenceDataFailed", Culture);
        public static string MsgStringLengthOverflow => ResourceManager.GetString("MsgStringLengthOverflow", Culture);
        public static string MsgUnitTypeMismatch => ResourceManager.GetString("MsgUnitTypeMismatch", Culture);
        public static string MsgWarningNotReferenceData => ResourceManager.GetString("MsgWarningNotReferenceData", Culture);
        public static string NonContentConnectionPointsPageDescription => ResourceManager.GetString("NonContentConnectionPointsPageDescription", Culture);
        public static string NonContentModelPropertiesPageDescription => ResourceManager.GetString("NonContentModelPropertiesPageDescription", Culture);
        public static string PartTypePageDescription => ResourceManager.GetString("PartTypePageDescription", Culture);
        public static string PartTypePageTitle => ResourceManager.GetString("PartTypePageTitle", Culture);
        public static string SaveProgressDialogText => ResourceManager.GetString("SaveProgressDialogText", Culture);
        public static string SelectPartTypeDescription => ResourceManager.GetString("SelectPartTypeDescription", Culture);
        public static string TitelMainWindowNewFileFormat => ResourceManager.GetString("TitelMainWindowNewFileFormat", Culture);
        public static string TitleConfirmWizardCancel => ResourceManager.GetString("TitleConfirmWizardCancel", Culture);
        public static string TitleDeletePart => ResourceManager.GetString("TitleDeletePart", Culture);
        public static string TitleDeletePartFamily => ResourceManager.GetString("TitleDeletePartFamily", Culture);
        public static string TitleMainWindow => ResourceManager.GetString("TitleMainWindow", Culture);
        public static string TitleMsgErrorRenamePartFamily => ResourceManager.GetString("TitleMsgErrorRenamePartFamily", Culture);
        public static string TitleReadOnly => ResourceManager.GetString("TitleReadOnly", Culture);
        public static string TitleReferenceDialog => ResourceManager.GetString("TitleReferenceDialog", Culture);
        public static string Unknown => ResourceManager.GetString("Unknown", Culture);
        public static string WizardTitle => ResourceManager.GetString("WizardTitle", Culture);
        public static string kInch => ResourceManager.GetString("kInch", Culture);
        public static string kMillimeter => ResourceManager.GetString("kMillimeter", Culture);
    }
}
