/*
 * Drives the first page of the add-part wizard, where the user chooses between adding a part from
 * a content package or adding it without content. The import mode and package path are written
 * through to the shared PageData. Browsing for a package stores its path, clears PartFamilyName,
 * resets the later wizard pages and unpacks the archive into a fresh temp folder, noting whether
 * its file layout is acceptable. On moving next in content mode, the XML in that folder is
 * deserialized. Its first part's size ID and unit type are checked against the catalog. Its
 * connection-point count, part type, industry and family name are then copied into PageData for
 * the pages that follow.
 */
using System;
using System.Linq;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.Model;
using System.Windows.Input;
using Autodesk.Aec.Content.WizardFramework.Command;
using Microsoft.Win32;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.WizardFramework.Views;
using Autodesk.Aec.Content.XmlUtility.Model;
using Autodesk.Aec.Content.XmlUtility;
using System.IO;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.ViewModel
{
    /// <summary>
    /// The ViewModel to support View General Page.
    /// </summary>
    public class GeneralPageViewModel : WizardPageViewModelBase
    {
        /// <summary>
        /// Set by ExtractContentPackage when the last package failed to unpack or had the wrong
        /// file layout; OnMoveNext refuses to advance in content mode while it is true. It starts
        /// false, so nothing is blocked before a package has been browsed.
        /// </summary>
        private bool isInvalidContent;
        /// <summary>
        /// State shared with the other wizard pages; the setters here write through to it so later
        /// pages see the choices made on this one.
        /// </summary>
        private PageData pageData;
        private string contentFilePath;
        private ICommand browseCommand;
        private string catalogFileName;
        private bool isImportContent;

        /// <summary>
        /// Constructor
        /// </summary>
        public GeneralPageViewModel(PageData pageData)
        {
            this.pageData = pageData;
            this.DisplayName = Properties.Resources.GeneralPageTitle;
            this.CatalogFileName = this.pageData.CurrentCatalogFile;
            this.Description = Properties.Resources.GeneralPageDescription;
            this.CanImportContent = this.pageData.CanImportContent;
            this.CanImportWithoutContent = this.pageData.CanImportWithoutContent;
            this.isImportContent = this.pageData.IsImportContent;
            // The starting mode comes from PageData and is then forced when only one mode is
            // allowed. The CanImportWithoutContent check runs second, so if neither mode is
            // allowed the page ends up in content mode.
            if (!this.CanImportContent)
            {
                this.isImportContent = false;
                this.pageData.IsImportContent = false;
            }

            if (!this.CanImportWithoutContent)
            {
                this.isImportContent = true;
                this.pageData.IsImportContent = true;
                this.DetailMsgDirectImport = string.Empty;
            }
            else
            {
                // After the title, one formatted entry is appended per industry and part type pair
                // from the catalog mediator, in nested-loop order; for example 2 industries with 3
                // part types each add 6 entries.
                this.DetailMsgDirectImport = Properties.Resources.MsgDirectImportDescriptionTitle;
                var catalogMediator = this.pageData.CatalogViewModel.CatalogMediator;
                foreach (var industry in catalogMediator.GetIndustryTypeTerms(false))
                {
                    foreach (var partType in catalogMediator.GetPartTypeTerms(industry.Name, false))
                    {
                        this.DetailMsgDirectImport += string.Format(Properties.Resources.MsgDirectImportDescriptionContentFormat, industry.DisplayName, partType.DisplayName);
                    }
                }
            }
        }

        /// <summary>
        /// Gets or sets the Catalog file name
        /// </summary>
        public string CatalogFileName
        {
            get
            {
                return this.catalogFileName;
            }

            set
            {
                // Compared ignoring case, so a new name that differs only in letter case is
                // neither stored nor announced through PropertyChanged.
                if (!string.Equals(this.catalogFileName, value, StringComparison.OrdinalIgnoreCase))
                {
                    this.catalogFileName = value;
                    this.OnPropertyChanged("CatalogFileName");
                }
            }
        }

        /// <summary>
        /// Gets or sets the Path of the content zip file.
        /// </summary>
        public string ContentFilePath
        {
            get
            {
                return this.contentFilePath;
            }

            set
            {
                // Compared ignoring case, like CatalogFileName, so picking the same path with
                // different casing changes nothing here.
                if (!string.Equals(this.contentFilePath, value, StringComparison.OrdinalIgnoreCase))
                {
                    this.contentFilePath = value;
                    this.pageData.ContentFilePath = value;
                    // A new package invalidates what was read from the old one: the family name is
                    // cleared so UpdatePartInformation can refill it, and the form resets the
                    // wizard state from this page on.
                    this.pageData.PartFamilyName = null;
                    this.OnPropertyChanged("ContentFilePath");
                    this.FormViewModel.ResetStateFromCurrentPage();
                }
            }
        }

        /// <summary>
        /// The command for browse the content file.
        /// </summary>
        public ICommand BrowseCommand
        {
            get
            {
                if (this.browseCommand == null)
                {
                    // Created once and cached. On OK, the chosen folder becomes the next initial
                    // directory, and the path goes through the ContentFilePath setter, which
                    // resets dependent state. Then the package is unpacked, even when the path
                    // matches the current one ignoring case, so browsing the same file again
                    // re-extracts it into a new folder.
                    this.browseCommand = new RelayCommand(() =>
                        {
                            OpenFileDialog openFileDialog = new OpenFileDialog();
                            openFileDialog.Filter = Properties.Resources.ContentFileFilter;
                            openFileDialog.Multiselect = false;
                            openFileDialog.InitialDirectory = this.pageData.CatalogViewModel.RecentFilesViewModel.OpenContentInitialDirectory;
                            var openResult = openFileDialog.ShowDialog();
                            // ShowDialog returns a nullable bool, so comparing with true treats
                            // both cancel and null as no selection.
                            if (openResult == true)
                            {
                                this.pageData.CatalogViewModel.RecentFilesViewModel.OpenContentInitialDirectory = Path.GetDirectoryName(openFileDialog.FileName);
                                this.ContentFilePath = openFileDialog.FileName;
                                this.ExtractContentPackage();
                            }
                        });
                }

                return this.browseCommand;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the catalog should be import content.
        /// </summary>
        public bool IsImportContent
        {
            get
            {
                return this.isImportContent;
            }

            set
            {
                // PageData is updated and the later pages are reset only on a real change, so
                // re-selecting the current mode keeps their state.
                if (value != this.isImportContent)
                {
                    this.isImportContent = value;
                    this.pageData.IsImportContent = value;
                    this.OnPropertyChanged("IsImportContent");
                    this.FormViewModel.ResetStateFromCurrentPage();
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the catalog should be imported without content.
        /// </summary>
        public bool IsImportWithoutContent
        {
            get
            {
                return !this.isImportContent;
            }

            set
            {
                // The value equals isImportContent exactly when the requested state differs from
                // the current one, e.g. asking for true while content mode is on. Switching in
                // either direction also drops the chosen package path.
                if (value == this.isImportContent)
                {
                    this.IsImportContent = !value;
                    this.ContentFilePath = null;
                    this.pageData.ContentFilePath = null;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the catalog can be imported with content.
        /// </summary>
        public bool CanImportContent
        {
            get;
            set;
        }

        /// <summary>
        /// Gets a value indicating whether the catalog can be imported without content.
        /// </summary>
        public bool CanImportWithoutContent
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets the direct import detail message.
        /// </summary>
        public string DetailMsgDirectImport
        {
            get;
            private set;
        }

        /// <summary>
        /// Called when MoveNext is invoked.
        /// </summary>
        /// <returns>returns a valid/invalida page</returns>
        public override bool OnMoveNext()
        {
            // In no-content mode nothing is checked here. In content mode, a package with a bad
            // layout is rejected first, and then the XML is read again from the extraction folder.
            if (this.IsImportContent)
            {
                if (this.isInvalidContent)
                {
                    this.pageData.OnPageDataError(this, new PageDataErrorArgs(Properties.Resources.MsgInvalidContentPackage));
                    return false;
                }

                RootDocument root = null;
                string pageDataFilePath = Directory.GetFiles(this.pageData.ExtractedContentFilesPath, "*.xml").First();
                root = XmlUtility<RootDocument>.Deserialize(pageDataFilePath);

                if (root != null)
                {
                    if (root.Parts != null && root.Parts.Any())
                    {
                        string partSizeID = root.Parts[0].PartSizeID;
                        // An empty size ID is treated like a duplicate, so a package with parts is
                        // accepted only if its first part carries a size ID not yet in the
                        // catalog.
                        if (string.IsNullOrEmpty(partSizeID) || this.pageData.CatalogViewModel.ValidatePIDExists(partSizeID))
                        {
                            this.pageData.OnPageDataError(this, new PageDataErrorArgs(Properties.Resources.MsgPartAlreadyExists));
                            return false;
                        }
                    }

                    // Runs even when Parts is empty, in which case ValidateContentUnitType returns
                    // false and the package is reported as a unit mismatch.
                    if (!ValidateContentUnitType(root))
                    {
                        this.pageData.OnPageDataError(this, new PageDataErrorArgs(Properties.Resources.MsgUnitTypeMismatch));
                        return false;
                    }

                    // These fill the PageData fields that ModelPropertiesPageViewModel reads when
                    // it builds the new part.
                    this.UpdateConnectionPointCount(root);

                    this.UpdatePartInformation(root);
                }
            }

            // Reached when every check passed, when the page is in no-content mode, or when the
            // XML deserialized to null, in which last case no PageData fields are updated.
            return base.OnMoveNext();
        }

        /// <summary>
        /// Copies only the first part's connection-point count, because the loop breaks after one
        /// pass; an empty Parts list leaves the previous count in place.
        /// </summary>
        private void UpdateConnectionPointCount(RootDocument rootDocument)
        {
            if (null != rootDocument && null != rootDocument.Parts)
            {
                foreach (var i in rootDocument.Parts)
                {
                    this.pageData.ConnectionPointCount = i.ConnectionPoints.Count;
                    break;
                }
            }
        }

        /// <summary>
        /// Takes part type, industry and family name from the first part only. Part type and
        /// industry are cleared first, so an empty value in the package leaves them null instead of
        /// keeping the previous package's value.
        /// </summary>
        private void UpdatePartInformation(RootDocument rootDocument)
        {
            if (null != rootDocument && null != rootDocument.Parts)
            {
                foreach (var part in rootDocument.Parts)
                {
                    this.pageData.PartType = null;
                    this.pageData.IndustryType = null;

                    if (!string.IsNullOrEmpty(part.PartType))
                    {
                        this.pageData.PartType = part.PartType;
                    }

                    if (!string.IsNullOrEmpty(part.Industry))
                    {
                        this.pageData.IndustryType = part.Industry;
                    }

                    if (null != part.ModelProperties && part.ModelProperties.Count > 0)
                    {
                        // A missing or empty family name entry leaves PartFamilyName as it is; choosing
                        // another package has cleared it.
                        var model = part.ModelProperties.Where(obj => string.Equals(obj.Name, ConstStringDefinition.PARTFAMILYNAME_COL, StringComparison.Ordinal)).Select(obj => obj.Value).FirstOrDefault();
                        if (string.IsNullOrEmpty(model))
                        {
                            break;
                        }

                        this.pageData.PartFamilyName = model;
                    }

                    break;
                }
            }
        }

        /// <summary>
        /// Returns true only when the first part's UnitType is non-empty and fits the catalog unit
        /// system: any unit under an ambiguous system, "in" under inches, and "mm" under
        /// millimeters, compared ignoring case. For example, a millimeter catalog accepts "MM" but
        /// rejects "in". Other unit systems, a null or empty Parts list and an empty UnitType all
        /// give false. Each pass reads Parts[0], so later parts do not change the result.
        /// </summary>
        private bool ValidateContentUnitType(RootDocument rootDocument)
        {
            bool res = false;
            if (null != rootDocument && null != rootDocument.Parts)
            {
                foreach (Part part in rootDocument.Parts)
                {
                    string unitType = rootDocument.Parts[0].UnitType;
                    if (!string.IsNullOrEmpty(unitType))
                    {
                        switch (this.pageData.CatalogViewModel.CatalogMediator.UnitSystem)
                        {
                            case CaMgdUnitSystem.kAmbiguousUnitSystem:
                                res = true;
                                break;
                            case CaMgdUnitSystem.kInch:
                                if (string.Equals(unitType, "in", StringComparison.OrdinalIgnoreCase))
                                {
                                    res = true;
                                }

                                break;
                            case CaMgdUnitSystem.kMillimeter:
                                if (string.Equals(unitType, "mm", StringComparison.OrdinalIgnoreCase))
                                {
                                    res = true;
                                }

                                break;
                            default:
                                break;
                        }
                    }
                }
            }

            return res;
        }

        /// <summary>
        /// Each call unpacks into a new GUID-named folder under the temp path. The folder path is
        /// stored in PageData before extraction is attempted, and the invalid flag is cleared so
        /// only this package's result counts.
        /// </summary>
        private void ExtractContentPackage()
        {
            this.isInvalidContent = false;
            string tempFolder = Path.Combine(Path.GetTempPath(), ConstStringDefinition.APPLICATION_NAME);
            this.pageData.ExtractedContentFilesPath = Path.Combine(tempFolder, Guid.NewGuid().ToString());
            System.IO.Directory.CreateDirectory(this.pageData.ExtractedContentFilesPath);

            if (!EditorHelper.Extract(this.ContentFilePath, this.pageData.ExtractedContentFilesPath))
            {
                this.isInvalidContent = true;
                return;
            }

            string[] files = Directory.GetFiles(this.pageData.ExtractedContentFilesPath, "*.xml");
            // Only files at the top of the folder are searched, and exactly one XML is required,
            // because OnMoveNext and the model-properties page both take the first XML they find.
            if (files.Length != 1)
            {
                this.isInvalidContent = true;
                return;
            }

            string xmlPath = files.First();
            if (string.IsNullOrEmpty(xmlPath))
            {
                this.isInvalidContent = true;
            }

            string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(xmlPath);

            string pngFilePath = string.Format("{0}\\{1}.PNG", this.pageData.ExtractedContentFilesPath, fileNameWithoutExtension);
            string dwgFilePath = string.Format("{0}\\{1}.DWG", this.pageData.ExtractedContentFilesPath, fileNameWithoutExtension);
            
            // The preview image and the drawing are looked up by the XML's base name and must come
            // as a pair. With part.xml, having part.PNG but no part.DWG marks the package invalid,
            // while having both or neither is accepted.
            if (File.Exists(pngFilePath) ^ File.Exists(dwgFilePath))
            {
                this.isInvalidContent = true;
            }
        }
        /// <summary>
        /// In content mode the page is incomplete until a package path has been chosen; otherwise
        /// the base rules decide.
        /// </summary>
        public override bool ValidatePage()
        {
            if (this.isImportContent && string.IsNullOrEmpty(this.ContentFilePath))
            {
                return false;
            }

            return base.ValidatePage();
        }
    }
}
