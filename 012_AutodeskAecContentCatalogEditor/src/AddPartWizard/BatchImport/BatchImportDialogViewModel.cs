/*
 * Imports every .CONTENT package under a chosen folder into the open catalog as new parts. Browse
 * fills ContentPackageFolder, and Import starts ImportFiles on a thread-pool thread. For each
 * package, ImportFiles unpacks it, checks the files, reads the first part from the XML and
 * validates it against the catalog's column definitions. InitializeConnectionPointData then fills
 * the connection points, and the part is added on the window's dispatcher thread. Rejected
 * packages are collected in InvalidContentFiles. At the end IsComplete is set to true, which
 * raises CloseEvent.
 */
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.WizardFramework.Command;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using Autodesk.Aec.Content.XmlUtility;
using Autodesk.Aec.Content.XmlUtility.Model;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Input;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.BatchImport
{
    public class BatchImportDialogViewModel : ViewModelBase
    {
        /// <summary>
        /// Kept trimmed by the setter, and read by the worker thread during an import.
        /// </summary>
        private string contentPackageFolder;
        private ICommand importCommand;
        private ICommand browseCommand;
        private bool isComplete;
        private CatalogViewModel catalogViewModel;

        /// <summary>
        /// Raised from the IsComplete setter; any exception a handler throws is swallowed there.
        /// </summary>
        public event EventHandler CloseEvent;

        /// <summary>
        /// Holds the full path of each skipped package. It is appended to from the import thread.
        /// </summary>
        private List<string> invalidContentFiles = new List<string>();
        /// <summary>
        /// Bound controls start enabled; Import disables them when it queues the work.
        /// </summary>
        private bool enableControls = true;

        public BatchImportDialogViewModel(CatalogViewModel catalogViewModel)
        {
            this.catalogViewModel = catalogViewModel;
        }

        public string ContentPackageFolder
        {
            get
            {
                return contentPackageFolder;
            }

            set
            {
                // Ignores case, so setting "c:\pkg" after "C:\Pkg" changes nothing and raises no
                // notification.
                if (!String.Equals(contentPackageFolder, value, StringComparison.OrdinalIgnoreCase))
                {
                    contentPackageFolder = value.Trim();
                    OnPropertyChanged("ContentPackageFolder");
                }
            }
        }

        public ICommand ImportCommand
        {
            get
            {
                if (importCommand == null)
                {
                    // The command parameter must be the dialog window; ImportFiles uses it to get
                    // back to the UI thread.
                    importCommand = new RelayCommand<Window>(Import);
                }

                return importCommand;
            }
        }

        private void Import(Window window)
        {
            // An empty or missing folder makes the command do nothing, with no message.
            if (!String.IsNullOrEmpty(contentPackageFolder) && Directory.Exists(contentPackageFolder))
            {
                // The window travels as the work item's state, so the worker can call into the UI
                // thread through its Dispatcher.
                ThreadPool.QueueUserWorkItem(ImportFiles, window);
                // Controls are turned off once the work is queued; completion is signalled through
                // IsComplete and CloseEvent.
                EnableControls = false;
            }
        }

        public ICommand BrowseCommand
        {
            get
            {
                if (browseCommand == null)
                {
                    browseCommand = new RelayCommand(() =>
                        {
                            // The chosen path goes through the ContentPackageFolder setter, so it
                            // is trimmed and a change notification is raised.
                            FolderBrowserDialog dialog = new FolderBrowserDialog();
                            if (dialog.ShowDialog() == DialogResult.OK)
                            {
                                ContentPackageFolder = dialog.SelectedPath;
                            }
                        });
                }
                return browseCommand;
            }
        }

        /// <summary>
        /// The justification refers to the setter's empty catch around CloseEvent.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Consume all exception")]
        public bool IsComplete
        {
            get
            {
                return isComplete;
            }

            set
            {
                // Notifies on every set, even when the value is unchanged. ImportFiles sets it
                // from the worker thread, so handlers run on that thread.
                isComplete = value;
                OnPropertyChanged("IsComplete");

                try
                {
                    if (value && CloseEvent != null)
                    {
                        CloseEvent(this, EventArgs.Empty);
                    }
                }
                catch (Exception)
                {
                }
            }
        }

        public List<string> InvalidContentFiles
        {
            get { return invalidContentFiles; }
        }

        public bool EnableControls
        {
            get
            {
                return enableControls;
            }

            set
            {
                // XOR is true only when the new value differs, so notification happens only on a
                // real change.
                if (enableControls ^ value)
                {
                    enableControls = value;
                    OnPropertyChanged("EnableControls");
                }
            }
        }

        private void ImportFiles(object threadData)
        {
            Window currentWindow = threadData as Window;
            // If the state is not a Window, nothing is imported and completion is reported at
            // once.
            if (currentWindow == null)
            {
                IsComplete = true;
                return;
            }

            // Searches subfolders too, so packages nested anywhere under the chosen folder are
            // included.
            string[] files = Directory.GetFiles(contentPackageFolder, "*.CONTENT", SearchOption.AllDirectories);

            foreach (string contentPackageFile in files)
            {
                // The temp folder is named after the package file without its extension, inside
                // the user's temp path.
                string tempFolder = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(contentPackageFile));
                // A package that cannot be extracted is recorded as invalid and skipped.
                if (!CatalogEditor.Common.EditorHelper.Extract(contentPackageFile, tempFolder))
                {
                    invalidContentFiles.Add(contentPackageFile);
                    continue;
                }

                string[] xmlFiles = Directory.GetFiles(tempFolder, "*.xml");
                // Exactly one XML file must sit at the top of the extracted folder; zero or two or
                // more reject the package.
                if (xmlFiles.Length != 1)
                {
                    invalidContentFiles.Add(contentPackageFile);
                    continue;
                }

                string xmlFile = xmlFiles[0];
                string xmlFileNameWithoutExtension = Path.GetFileNameWithoutExtension(xmlFile);
                string imgFile = string.Format("{0}\\{1}.PNG", tempFolder, xmlFileNameWithoutExtension);
                string dwgFile = string.Format("{0}\\{1}.DWG", tempFolder, xmlFileNameWithoutExtension);
                // XOR rejects a package that has only one of the PNG and DWG. Having both is
                // accepted, and so is having neither, in which case the part gets no image.
                if (File.Exists(imgFile) ^ File.Exists(dwgFile))
                {
                    invalidContentFiles.Add(contentPackageFile);
                    continue;
                }

                RootDocument rootDocument = null;
                if (!String.IsNullOrEmpty(xmlFile))
                {
                    rootDocument = XmlUtility<RootDocument>.Deserialize(xmlFile);
                }

                // Only the first part in the document is imported; a document with no parts, or
                // one that fails to deserialize, is rejected at the final else.
                if (rootDocument != null && rootDocument.Parts.Count > 0)
                {
                    Part partRoot = rootDocument.Parts[0];
                    bool isValidated = true;
                    // Maps property name to value; if a name repeats, the later value wins.
                    Dictionary<string, string> cpModelProperties = new Dictionary<string, string>();
                    if (partRoot.ModelProperties != null)
                    {
                        foreach (var p in partRoot.ModelProperties)
                        {
                            cpModelProperties[p.Name] = p.Value;
                        }
                    }

                    string pid = partRoot.PartSizeID;

                    // PID, industry and part type are required, and a PID that already exists in
                    // the catalog rejects the package.
                    if (String.IsNullOrEmpty(pid)
                        || String.IsNullOrEmpty(partRoot.Industry)
                        || String.IsNullOrEmpty(partRoot.PartType)
                        || catalogViewModel.ValidatePIDExists(pid))
                    {
                        invalidContentFiles.Add(contentPackageFile);
                        continue;
                    }

                    // Industry is upper-cased and part type lower-cased before the mediator
                    // lookups below.
                    string industryType = partRoot.Industry.ToUpper();
                    string partType = partRoot.PartType.ToLower();
                    // The new part gets as many connection points as the XML lists, and
                    // InitializeConnectionPointData relies on that count when indexing them.
                    CaMgdPart newCaMgdPart = catalogViewModel.CatalogMediator.CreateNewPart(industryType, partType, partRoot.ConnectionPoints.Count);

                    if (newCaMgdPart == null)
                    {
                        invalidContentFiles.Add(contentPackageFile);
                        continue;
                    }

                    PartViewModel newPart = new PartViewModel(newCaMgdPart, catalogViewModel.CatalogMediator);
                    // The part is marked for insertion. Property-change handling and validation
                    // dialogs are turned off because nobody is there to answer them during a
                    // batch.
                    newPart.Status = EditStatus.Insert;
                    newPart.IsDisablePropertyChanged = true;
                    newPart.IsShowValidateDialog = false;

                    // The row definition's columns decide which model properties are read; a
                    // missing definition rejects the package.
                    PartRowDefinition partRowDefinition = catalogViewModel.CatalogMediator.GetPartRowDefinition(industryType, partType);

                    if (partRowDefinition == null)
                    {
                        invalidContentFiles.Add(contentPackageFile);
                        continue;
                    }

                    // Columns are handled in definition order, and the first column that fails
                    // validation ends the loop.
                    foreach (PartColumnDefinitionViewModel pcdvm in partRowDefinition.Columns)
                    {
                        if (String.Equals(pcdvm.Name, CaMgdSchemaConstants.ConnectionPointCount, StringComparison.OrdinalIgnoreCase))
                        {
                            // The connection point count comes from the XML list, formatted with
                            // "G" in the current culture.
                            newPart.Properties[pcdvm.Name] = partRoot.ConnectionPoints.Count.ToString("G", CultureInfo.CurrentCulture);
                        }
                        else if (String.Equals(pcdvm.Name, CaMgdSchemaConstants.PId, StringComparison.OrdinalIgnoreCase))
                        {
                            newPart.Properties[pcdvm.Name] = partRoot.PartSizeID;
                        }
                        else if (String.Equals(pcdvm.Name, CaMgdSchemaConstants.IdType, StringComparison.OrdinalIgnoreCase)
                          && cpModelProperties.ContainsKey(pcdvm.Name))
                        {
                            bool isIDTypeFind = false;
                            // The XML text must equal an option's reference data exactly
                            // (ordinal). The option's ID is stored directly, without going through
                            // Validate.
                            foreach (PropertyReferenceData data in pcdvm.SelectOptions)
                            {
                                if (String.Equals(data.ReferenceData, cpModelProperties[pcdvm.Name], StringComparison.Ordinal))
                                {
                                    newPart.Properties[pcdvm.Name] = data.ID;
                                    isIDTypeFind = true;
                                    break;
                                }
                            }

                            if (!isIDTypeFind)
                            {
                                isValidated = false;
                            }
                        }
                        else if (String.Equals(pcdvm.Name, CaMgdSchemaConstants.PartFamilyId, StringComparison.OrdinalIgnoreCase))
                        {
                            // Part family ID is replaced with the name of the content XML file
                            newPart.Properties[pcdvm.Name] = Path.GetFileNameWithoutExtension(xmlFile);
                        }
                        else
                        {
                            // Other columns look up the model property by column name; a column
                            // missing from the XML is validated as an empty value.
                            if (!cpModelProperties.ContainsKey(pcdvm.Name))
                            {
                                cpModelProperties[pcdvm.Name] = null;
                            }

                            // For a list column, the XML text is matched to an option and that
                            // option's ID is validated. With no match, null is validated, so the
                            // result depends on whether the column accepts an empty value.
                            if (pcdvm.DataType == UIDataType.DATA_LIST)
                            {
                                bool isIDFind = false;
                                foreach (PropertyReferenceData data in pcdvm.SelectOptions)
                                {
                                    if (String.Equals(data.ReferenceData, cpModelProperties[pcdvm.Name], StringComparison.Ordinal))
                                    {
                                        isValidated = pcdvm.Validate(data.ID);
                                        isIDFind = true;
                                        break;
                                    }
                                }

                                if (!isIDFind)
                                {
                                    isValidated = pcdvm.Validate(null);
                                }
                            }
                            else if (!String.IsNullOrEmpty(cpModelProperties[pcdvm.Name]))
                            {
                                // Non-empty values are converted according to the column's data
                                // type before validation.
                                switch (pcdvm.DataType)
                                {
                                    case UIDataType.DATA_DOUBLE:
                                        {
                                            double valueString = 0;
                                            try
                                            {
                                                // The XML value is parsed with the invariant culture
                                                // and reformatted in the current culture. For
                                                // example, "1.5" becomes "1,5" under a culture that
                                                // uses a comma.
                                                valueString = Double.Parse(cpModelProperties[pcdvm.Name], CultureInfo.InvariantCulture.NumberFormat);
                                                isValidated = pcdvm.Validate(valueString.ToString("G", CultureInfo.CurrentCulture));
                                            }
                                            catch (Exception)
                                            {
                                                // Any parse failure, whether bad format or overflow,
                                                // rejects the package; the break leaves the switch.
                                                isValidated = false;
                                                break;
                                            }

                                            break;
                                        }

                                    case UIDataType.DATA_INT:
                                        {
                                            int valueInt = 0;
                                            try
                                            {
                                                // Only whole numbers in the invariant format parse,
                                                // so "2.0" or "2.5" throws and rejects the package.
                                                valueInt = Int32.Parse(cpModelProperties[pcdvm.Name], CultureInfo.InvariantCulture.NumberFormat);
                                                isValidated = pcdvm.Validate(valueInt.ToString("G", CultureInfo.CurrentCulture));
                                            }
                                            catch (Exception)
                                            {
                                                isValidated = false;
                                                break;
                                            }

                                            break;
                                        }

                                    default:
                                        // Other data types are validated from the raw XML text.
                                        isValidated = pcdvm.Validate(cpModelProperties[pcdvm.Name]);
                                        break;
                                }
                            }
                            else
                            {
                                // A null or empty value is passed to Validate as it is, so columns
                                // that allow empty values still pass.
                                isValidated = pcdvm.Validate(cpModelProperties[pcdvm.Name]);
                            }

                            if (isValidated)
                            {
                                // ValidatedValue, not the raw text, is what gets stored on the
                                // part.
                                newPart.Properties[pcdvm.Name] = pcdvm.ValidatedValue;
                            }
                        }

                        if (!isValidated)
                        {
                            // One failed column is enough; the package is then recorded as invalid
                            // below.
                            break;
                        }
                    }

                    if (isValidated)
                    {
                        // Connection points are filled only after every part column has passed.
                        isValidated = InitializeConnectionPointData(newPart, rootDocument, industryType, partType);
                    }

                    if (isValidated)
                    {
                        // copy files to catalog temp path
                        string tempPath = catalogViewModel.GetCatalogTempPath();
                        // Image and drawing files go into their own subfolders of the catalog's
                        // temp path, and these are created when missing.
                        string imgFolder = string.Format("{0}\\{1}", tempPath, ConstStringDefinition.FOLDER_NAME_IMG);
                        string dwgFolder = string.Format("{0}\\{1}", tempPath, ConstStringDefinition.FOLDER_NAME_DWG);

                        if (!Directory.Exists(imgFolder))
                        {
                            Directory.CreateDirectory(imgFolder);
                        }

                        if (!Directory.Exists(dwgFolder))
                        {
                            Directory.CreateDirectory(dwgFolder);
                        }

                        string destinationImgFile = string.Format("{0}\\{1}.PNG", imgFolder, xmlFileNameWithoutExtension);
                        // An existing destination file is kept, so the first package with a given
                        // XML name supplies the PNG, and later ones do not replace it.
                        if (!File.Exists(destinationImgFile) && File.Exists(imgFile))
                        {
                            File.Copy(imgFile, destinationImgFile, true);
                        }

                        // ImagePath is set whenever the destination file exists, even if an
                        // earlier package placed it there.
                        if (File.Exists(destinationImgFile))
                        {
                            newPart.ImagePath = destinationImgFile;
                        }

                        string destinationDwgFile = string.Format("{0}\\{1}.DWG", dwgFolder, xmlFileNameWithoutExtension);
                        // The drawing is copied under the same keep-existing rule; its path is not
                        // stored on the part.
                        if (!File.Exists(destinationDwgFile) && File.Exists(dwgFile))
                        {
                            File.Copy(dwgFile, destinationDwgFile, true);
                        }

                        // add a part into catalog
                        currentWindow.Dispatcher.Invoke(new Action(() =>
                        {
                            catalogViewModel.BatchImportPart(newPart);
                            catalogViewModel.IsDirty = true;
                        }));
                    }
                    else
                    {
                        // Package passed the file checks but failed column or connection-point
                        // validation.
                        invalidContentFiles.Add(contentPackageFile);
                    }
                }
                else
                {
                    invalidContentFiles.Add(contentPackageFile);
                }

                // delete temp folder
                Directory.Delete(tempFolder, true);
            }

            // Runs on the worker thread, so CloseEvent and the IsComplete notification are raised
            // there.
            IsComplete = true;
        }

        /// <summary>
        /// Fills the new part's connection points from the XML, matching the XML point at position
        /// i to ConnectionPoints[i]. Each XML property that matches a column (case-insensitive) is
        /// converted and validated the same way as part columns. A Description with no matching
        /// column is stored raw, and other unmatched properties are ignored. Then geometry, name
        /// and PID are written, and any column still unset gets its validated default. The method
        /// returns false at the first failure.
        /// </summary>
        private bool InitializeConnectionPointData(PartViewModel partViewModel, RootDocument rootDocument, string industryType, string partType)
        {
            PartRowDefinition connectionPointRowDefinition = catalogViewModel.CatalogMediator.GetConnectionPointRowDefinition(industryType);
            bool isValidated = true;
            {
                // The caller has already checked that the document holds at least one part.
                Part partRoot = rootDocument.Parts[0];
                int index = 0;
                foreach (ConnectionPoint connectionPoint in partRoot.ConnectionPoints)
                {
                    // Records the column names already filled for this point, so the defaults pass
                    // below skips them.
                    List<string> columnData = new List<string>();
                    foreach (Property property in connectionPoint.Properties)
                    {
                        PartColumnDefinitionViewModel partColumnDefinitionViewModel = connectionPointRowDefinition.Columns.Find(obj => String.Equals(obj.Name, property.Name, StringComparison.OrdinalIgnoreCase));
                        if (partColumnDefinitionViewModel != null)
                        {
                            columnData.Add(partColumnDefinitionViewModel.Name);
                            if (partColumnDefinitionViewModel.DataType == UIDataType.DATA_LIST)
                            {
                                bool valueSetted = false;
                                foreach (PropertyReferenceData data in partColumnDefinitionViewModel.SelectOptions)
                                {
                                    if (String.Equals(data.ReferenceData, property.Value, StringComparison.Ordinal))
                                    {
                                        isValidated = partColumnDefinitionViewModel.Validate(data.ID);
                                        valueSetted = true;
                                        break;
                                    }
                                }

                                if (!valueSetted)
                                {
                                    isValidated = partColumnDefinitionViewModel.Validate(null);
                                }
                            }
                            else if (!String.IsNullOrEmpty(property.Value))
                            {
                                switch (partColumnDefinitionViewModel.DataType)
                                {
                                    case UIDataType.DATA_DOUBLE:
                                        {
                                            double valueString = 0;
                                            try
                                            {
                                                valueString = Double.Parse(property.Value, CultureInfo.InvariantCulture.NumberFormat);
                                                isValidated = partColumnDefinitionViewModel.Validate(valueString.ToString("G", CultureInfo.CurrentCulture));
                                            }
                                            catch (Exception)
                                            {
                                                isValidated = false;
                                                break;
                                            }

                                            break;
                                        }

                                    case UIDataType.DATA_INT:
                                        {
                                            int valueInt = 0;
                                            try
                                            {
                                                valueInt = Int32.Parse(property.Value, CultureInfo.InvariantCulture.NumberFormat);
                                                isValidated = partColumnDefinitionViewModel.Validate(valueInt.ToString("G", CultureInfo.CurrentCulture));
                                            }
                                            catch (Exception)
                                            {
                                                isValidated = false;
                                                break;
                                            }

                                            break;
                                        }

                                    default:
                                        isValidated = partColumnDefinitionViewModel.Validate(property.Value);
                                        break;
                                }
                            }
                            else
                            {
                                isValidated = partColumnDefinitionViewModel.Validate(property.Value);
                            }

                            if (isValidated)
                            {
                                partViewModel.ConnectionPoints[index].Properties[partColumnDefinitionViewModel.Name] = partColumnDefinitionViewModel.ValidatedValue;
                            }
                            else
                            {
                                // One bad connection-point value rejects the whole part.
                                return false;
                            }
                        }
                        else if (String.Equals(property.Name, "Description", StringComparison.OrdinalIgnoreCase))
                        {
                            // Description is written without validation and is not added to
                            // columnData.
                            partViewModel.ConnectionPoints[index].Properties["Description"] = property.Value;
                        }
                    }

                    // Initialize left column of connection point data
                    columnData.Add(CaMgdSchemaConstants.PositionX);
                    // Written after the property loop, so Location and Direction values override a
                    // same-named XML property. Coordinates are formatted in the current culture
                    // and are not passed through Validate.
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.PositionX] = connectionPoint.Location.X.ToString(CultureInfo.CurrentCulture);
                    columnData.Add(CaMgdSchemaConstants.PositionY);
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.PositionY] = connectionPoint.Location.Y.ToString(CultureInfo.CurrentCulture);
                    columnData.Add(CaMgdSchemaConstants.PositionZ);
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.PositionZ] = connectionPoint.Location.Z.ToString(CultureInfo.CurrentCulture);
                    columnData.Add(CaMgdSchemaConstants.DirectionX);
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.DirectionX] = connectionPoint.Direction.X.ToString(CultureInfo.CurrentCulture);
                    columnData.Add(CaMgdSchemaConstants.DirectionY);
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.DirectionY] = connectionPoint.Direction.Y.ToString(CultureInfo.CurrentCulture);
                    columnData.Add(CaMgdSchemaConstants.DirectionZ);
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.DirectionZ] = connectionPoint.Direction.Z.ToString(CultureInfo.CurrentCulture);
                    columnData.Add(CaMgdSchemaConstants.Name);
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.Name] = connectionPoint.Name;
                    columnData.Add(CaMgdSchemaConstants.PId);
                    // Every connection point carries the part's own PartSizeID as its PID.
                    partViewModel.ConnectionPoints[index].Properties[CaMgdSchemaConstants.PId] = partRoot.PartSizeID;

                    foreach (PartColumnDefinitionViewModel partColumnDefinitionViewModel in connectionPointRowDefinition.Columns)
                    {
                        // Can't find corresponding property in this connection point
                        bool isColumnExist = true;

                        foreach (string columnName in columnData)
                        {
                            // The match is ordinal and case-sensitive. isColumnExist stays true
                            // only when no entry of columnData equals the column's name, and only
                            // then is the default applied.
                            if (String.Equals(columnName, partColumnDefinitionViewModel.Name, StringComparison.Ordinal))
                            {
                                isColumnExist = false;
                                break;
                            }
                        }

                        if (isColumnExist)
                        {
                            // The attribute definition's default value is turned into a string by
                            // EditorHelper and then validated like an imported value.
                            isValidated = partColumnDefinitionViewModel.Validate(CatalogEditor.Common.EditorHelper.CaMgdContentValueToString(partColumnDefinitionViewModel.CaMgdPartAttributeDefinition.DefaultValue, partColumnDefinitionViewModel.CaMgdPartAttributeDefinition.AttributeType));
                            if (isValidated)
                            {
                                partViewModel.ConnectionPoints[index].Properties[partColumnDefinitionViewModel.Name] = partColumnDefinitionViewModel.ValidatedValue;
                            }
                            else
                            {
                                return false;
                            }
                        }
                    }

                    // One index step per XML connection point, which matches the count
                    // CreateNewPart was given.
                    index++;
                }
            }

            // Every failure returns early, so reaching this line means the result is true; it is
            // also true when the XML lists no connection points.
            return isValidated;
        }
    }
}
