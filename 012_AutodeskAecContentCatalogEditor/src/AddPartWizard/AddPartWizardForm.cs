/*
 * Builds and runs the add-part wizard. The constructor creates one PageData from the catalog file
 * and catalog view model, then Initialize creates the WizardForm, adds the four page view models
 * in flow order and loads the flow resource dictionary. ShowDialog can be called as soon as
 * construction finishes. While the wizard is open, PageData errors appear as message boxes over
 * the wizard, and validation events from two static sources open a data-validation option dialog.
 * Closing the wizard detaches those static handlers.
 */
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.Model;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.WizardFramework;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using System;
using System.Windows;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard
{
    public class AddPartWizardForm
    {
        private WizardForm wizardForm;
        private Window ownerWindow;
        private PageData pageData;
        private CatalogViewModel catalogViewModel;

        public AddPartWizardForm(Window ownerWindow, bool canImportContent, bool canImportWithoutContent, string currentCatalogFile, CatalogViewModel catalogViewModel)
        {
            this.ownerWindow = ownerWindow;
            this.catalogViewModel = catalogViewModel;
            pageData = new PageData(currentCatalogFile, catalogViewModel);
            pageData.CanImportContent = canImportContent;
            pageData.CanImportWithoutContent = canImportWithoutContent;
            // Import-with-content starts selected, whatever the two capability flags say.
            pageData.IsImportContent = true;
            // The handler uses wizardForm as the message box owner, and wizardForm is only
            // assigned later, in Initialize.
            pageData.PageDataErrorOccurEvent += new PageDataError(PageData_ErrorOccurEvent);
            Initialize();
        }

        private void PageData_ErrorOccurEvent(object sender, PageDataErrorArgs e)
        {
            MessageBox.Show(wizardForm, e.ErrorMsg, Resources.WizardTitle, MessageBoxButton.OK, MessageBoxImage.Error);
        }

        public PageData PartWizardPageData
        {
            get
            {
                return pageData;
            }
        }

        private void Initialize()
        {
            wizardForm = new WizardForm(Resources.WizardTitle, Resources.AddPartWizardBannerTitle, Resources.MsgConfirmWizardCancel, Resources.TitleConfirmWizardCancel, Resources.Banner);
            // Owning the wizard by the caller's window keeps it in front of that window while it
            // runs modally.
            wizardForm.Owner = ownerWindow;

            //
            // Add Page to Wizrad Form
            // must add page to window in order
            //
            WizardPageViewModelBase pageViewModel = new GeneralPageViewModel(pageData);
            // Every page receives the same pageData instance, so values entered on one page are
            // seen by the pages after it.
            wizardForm.AddPage(pageViewModel);
            pageViewModel = new PartTypePageViewModel(pageData);
            wizardForm.AddPage(pageViewModel);
            pageViewModel = new ModelPropertiesPageViewModel(pageData);
            wizardForm.AddPage(pageViewModel);
            pageViewModel = new ConnectionPointPageViewModel(pageData);
            wizardForm.AddPage(pageViewModel);

            // A relative pack URI into this assembly that loads WizardFlow.xaml; it is added to
            // the wizard's resources below.
            ResourceDictionary resDict = new ResourceDictionary() { Source = new Uri("/Autodesk.Aec.Content.CatalogEditor;component/addpartwizard/WizardFlow.xaml", UriKind.Relative) };
            wizardForm.AddResourceDictionary(resDict);
            // Closed is the only place where the static validation handlers below are detached.
            wizardForm.Closed += new EventHandler(WizardForm_Closed);

            // Both events are static, so these subscriptions belong to the types and would keep
            // this object reachable until they are removed in WizardForm_Closed.
            Autodesk.Aec.Content.CatalogEditor.ViewModel.PropertiesViewModel.DataValidationedEvent += new DataValidationed(DataValidationedEvent);
            ConnectionPointPageViewModel.DataValidationedEvent += new DataValidationed(DataValidationedEvent);
        }

        private void DataValidationedEvent(object sender, DataValidationArgs e)
        {
            // The option dialog appears only while the validation view model allows it again;
            // otherwise the warning is dropped without any UI.
            if (catalogViewModel.DataValidationViewModel.IsDialogShownAgain)
            {
                catalogViewModel.DataValidationViewModel.WarningMsg = e.WaringMsg;
                // The warning text goes through the shared DataValidationViewModel, which becomes
                // the dialog's data context.
                DataValidationOptionDialog dialog = new DataValidationOptionDialog();
                dialog.Owner = this.wizardForm;
                dialog.DataContext = catalogViewModel.DataValidationViewModel;
                dialog.ShowDialog();
            }
        }

        private void WizardForm_Closed(object sender, EventArgs e)
        {
            // Removing with a new delegate works because delegate equality compares the target
            // object and the method.
            Autodesk.Aec.Content.CatalogEditor.ViewModel.PropertiesViewModel.DataValidationedEvent -= new DataValidationed(DataValidationedEvent);
            ConnectionPointPageViewModel.DataValidationedEvent -= new DataValidationed(DataValidationedEvent);
        }

        /// <summary>
        /// Show Dialog.
        /// </summary>
        /// <returns>The result.</returns>
        public bool? ShowDialog()
        {
            // Blocks until the wizard closes and passes on its modal result.
            return wizardForm.ShowDialog();
        }
    }
}
