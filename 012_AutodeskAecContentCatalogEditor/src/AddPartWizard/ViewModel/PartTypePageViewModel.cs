using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.Model;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using Autodesk.Aec.Content.WizardFramework.Controls;
using System.Windows.Media.Imaging;
using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.ViewModel
{
    /// <summary>
    /// The ViewModel for the PartTypePage of the AddPart wizard.
    /// </summary>
    public class PartTypePageViewModel : WizardPageViewModelBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PartTypePageViewModel"/> class.
        /// </summary>
        /// <param name="pageData">The PageData that stores the 
        /// key properties between the different pages of the AddPart wizard.</param>
        public PartTypePageViewModel(PageData pageData)
        {
            // Only the reference is kept, so selections written back here are seen by the other
            // pages that share the same PageData.
            this.pageData = pageData;
            this.DisplayName = Resources.PartTypePageTitle;
            this.Description = Resources.PartTypePageDescription;
        }

        /// <summary>
        /// This method is called whenever this wizard page becomes active.
        /// </summary>
        public override void OnActivate()
        {
            base.OnActivate();

            // If industry type has changed, re-sync the UI selected industry type
            if (!string.Equals(selectedIndustryTypeName, pageData.IndustryType, StringComparison.Ordinal))
            {
                // Clearing the cached list makes AvailableIndustryTypes reload it on next read
                // instead of serving terms for the old selection.
                selectedIndustryTypeName = pageData.IndustryType;
                availableIndustryTypes = null;
            }

            // If part type has changed, re-sync the UI selected part type
            if (!string.Equals(selectedPartTypeName, pageData.PartType, StringComparison.Ordinal))
            {
                // Clearing the cached list makes AvailablePartTypes reload it for the new part
                // type on next read.
                selectedPartTypeName = pageData.PartType;
                availablePartTypes = null;
            }

            // Reset the selection of the industry type if applicable
            if (selectedIndustryTypeName != null)
            {
                // Reading AvailableIndustryTypes here may reload the terms and clear
                // availablePartTypes, so it has to come before AvailablePartTypes is read below.
                foreach (CaMgdTermCaption term in AvailableIndustryTypes)
                {
                    if (string.Equals(term.Name, selectedIndustryTypeName, StringComparison.Ordinal))
                    {
                        SelectedIndustryType = term;
                        break;
                    }
                }
            }

            // Reset the selection of the part type if applicable
            List<CaMgdTermCaption> partTypes = AvailablePartTypes;

            // Reset the selection of the part family name if necessary
            partFamilyName = null;

            // A part type is restored only when exactly one term has the stored name; with zero or
            // duplicate matches the selection is left as it was and the family name stays cleared.
            if (partTypes != null && partTypes.Count(obj => string.Equals(obj.Name, selectedPartTypeName)) == 1)
            {
                SelectedPartType = partTypes.First(obj => string.Equals(obj.Name, selectedPartTypeName));
                // If this page has been visited before and selections have already been made in this page,
                // reset the control to the family name in page data
                if (pageData.PartFamilyName != null)
                {
                    // The family name is restored only together with a matched part type, so a
                    // stale name never survives a part type that can no longer be found.
                    partFamilyName = pageData.PartFamilyName;
                }
            }
        }

        /// <summary>
        /// Gets the industry types available to choose from.
        /// </summary>
        /// <value>The available industry types.</value>
        public List<CaMgdTermCaption> AvailableIndustryTypes
        {
            get
            {
                // The list reloads when the import flag flips or has never been read, because
                // import content offers a different set of industry types.
                if (isImportContent != pageData.IsImportContent ||
                    isImportContent == null ||
                    availableIndustryTypes == null)
                {
                    isImportContent = pageData.IsImportContent;
                    availableIndustryTypes = pageData.CatalogViewModel.CatalogMediator.GetIndustryTypeTerms(pageData.IsImportContent);
                    // Sorted by display name so the list order does not depend on the order the
                    // mediator returns terms in.
                    availableIndustryTypes.Sort((term1, term2) =>
                        term1.DisplayName.CompareTo(term2.DisplayName));
                    availablePartTypes = null; // This is to force availablePartTypes to be read-in again
                }

                return availableIndustryTypes;
            }
        }

        /// <summary>
        /// Gets the part types available to choose from for the selected industry type.
        /// </summary>
        /// <value>The available part types.</value>
        public List<CaMgdTermCaption> AvailablePartTypes
        {
            get
            {
                // Part types depend on the industry type, so with no industry chosen the list is
                // null rather than empty.
                if (this.SelectedIndustryType == null)
                {
                    return null;
                }

                if (availablePartTypes == null)
                {
                    // This uses the cached name, not SelectedIndustryType, which OnActivate may
                    // have updated before the object was re-selected.
                    availablePartTypes = pageData.CatalogViewModel.CatalogMediator.GetPartTypeTerms(selectedIndustryTypeName, pageData.IsImportContent);
                    availablePartTypes.Sort((term1, term2) =>
                            term1.DisplayName.CompareTo(term2.DisplayName));
                }

                return availablePartTypes;
            }
        }

        /// <summary>
        /// Gets the available part family names.
        /// </summary>
        /// <value>The available part family names.</value>
        public List<string> AvailablePartFamilyNames
        {
            get
            {
                // Family names need both an industry type and a part type; null signals that the
                // choice is not yet possible.
                if (this.SelectedPartType == null)
                {
                    return null;
                }

                return pageData.CatalogViewModel.GetPartFamilyNames(this.SelectedIndustryType.Name, this.SelectedPartType.Name);
            }
        }

        /// <summary>
        /// Gets or sets the selected industry type.
        /// </summary>
        /// <value>The selected industry type.</value>
        public CaMgdTermCaption SelectedIndustryType
        {
            get { return selectedIndustryType; }

            set
            {
                if (selectedIndustryType != value)
                {
                    // The value is dereferenced without a check, so a null selection throws here
                    // rather than clearing the choice.
                    pageData.IndustryType = value.Name;

                    selectedIndustryTypeName = value.Name;
                    selectedIndustryType = value;
                    availablePartTypes = null;

                    OnPropertyChanged("SelectedIndustryType");
                    // The part type list depends on the industry type, so bindings are told to
                    // re-read it.
                    OnPropertyChanged("AvailablePartTypes");
                }
            }
        }

        /// <summary>
        /// Gets or sets the selected part type.
        /// </summary>
        /// <value>The selected part type.</value>
        public CaMgdTermCaption SelectedPartType
        {
            get { return selectedPartType; }

            set
            {
                // Changing from one named part type to another invalidates later wizard pages, so
                // their state is reset before the new value is stored.
                if (selectedPartTypeName != null &&
                    value != null && 
                    !string.Equals(selectedPartTypeName, value.Name, StringComparison.Ordinal))
                {
                    FormViewModel.ResetStateFromCurrentPage();
                }

                if (selectedPartType != value)
                {
                    pageData.PartType = value.Name;

                    selectedPartTypeName = value.Name;
                    selectedPartType = value;

                    OnPropertyChanged("SelectedPartType");
                    OnPropertyChanged("AvailablePartFamilyNames");
                }
            }
        }

        /// <summary>
        /// Gets or sets the selected part family name.
        /// </summary>
        /// <value>The selected part family name.</value>
        public string SelectedPartFamilyName
        {
            get { return partFamilyName; }

            set
            {
                string newPartFamilyName = value;
                if (value != null)
                {
                    // Surrounding whitespace is trimmed, so "Pipe " and "Pipe" count as the same
                    // name and do not reset later pages.
                    newPartFamilyName = value.Trim();
                }

                if (!string.Equals(partFamilyName, newPartFamilyName, StringComparison.Ordinal))
                {
                    partFamilyName = newPartFamilyName;
                    pageData.PartFamilyName = partFamilyName;

                    OnPropertyChanged("SelectedPartFamilyName");
                    // Later pages depend on the family name, so any real change resets them.
                    FormViewModel.ResetStateFromCurrentPage();
                }
            }
        }

        #region Friendly text display
        /// <summary>
        /// Gets the select part type description.
        /// </summary>
        /// <value>The select part type description.</value>
        public string SelectPartTypeDescription
        {
            get
            {
                return string.Format(Resources.SelectPartTypeDescription, pageData.CurrentCatalogFile);
            }
        }
        #endregion

        #region Content images
        /// <summary>
        /// Gets the part type image.
        /// </summary>
        /// <value>The part type image.</value>
        public BitmapImage PartTypeImage
        {
            get
            {
                if (pageData.IsImportContent == true)
                {
                    // Only the first PNG found in the extracted folder is used; with no PNG the
                    // property returns null.
                    string[] files = System.IO.Directory.GetFiles(pageData.ExtractedContentFilesPath, "*.png");

                    foreach (string file in files)
                    {
                        // Open the file to read its content
                        BinaryReader reader = new BinaryReader(System.IO.File.Open(file, System.IO.FileMode.Open));
                        FileInfo thumbFI = new System.IO.FileInfo(file);
                        // The bytes are copied into memory and the file closed before decoding, so
                        // the bitmap holds no handle on the file. The cast assumes the thumbnail
                        // is under 2 GB.
                        byte[] thumbnailRawdata = reader.ReadBytes((int)thumbFI.Length);
                        // fill the byte[] buffer with the thumbnail raw data                        
                        reader.Close();

                        BitmapImage myBitmapImage = new BitmapImage();

                        // BitmapImage.StreamSource must be in a BeginInit/EndInit block
                        myBitmapImage.BeginInit();
                        myBitmapImage.StreamSource = new System.IO.MemoryStream(thumbnailRawdata);
                        myBitmapImage.EndInit();

                        return myBitmapImage;
                    }
                }

                return null;
            }
        }
        #endregion

        /// <summary>
        /// Determines if this WizardPage is valid.
        /// </summary>
        /// <returns>True if the page is valid, otherwise false.</returns>
        public override bool ValidatePage()
        {
            // A part type and a non-empty family name are both required; the industry type is
            // implied by the part type.
            if (this.SelectedPartType == null || string.IsNullOrEmpty(this.SelectedPartFamilyName))
            {
                return false;
            }

            return base.ValidatePage();
        }

        #region Private member variables
        private PageData pageData;
        private string selectedPartTypeName = null;

        private string selectedIndustryTypeName = null;
        private CaMgdTermCaption selectedIndustryType = null;
        private CaMgdTermCaption selectedPartType = null;
        private string partFamilyName = null;
        private bool? isImportContent = null;
        private List<CaMgdTermCaption> availableIndustryTypes = null;
        private List<CaMgdTermCaption> availablePartTypes = null;
        #endregion
    }
}
