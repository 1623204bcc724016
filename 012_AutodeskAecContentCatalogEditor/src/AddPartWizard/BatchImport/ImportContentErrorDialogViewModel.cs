/*
 * Holds the paths of content packages that failed import, for the error dialog, together with a
 * command that copies them all to the clipboard.
 */
using Autodesk.Aec.Content.WizardFramework.Command;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using System.Collections.Generic;
using System.Windows.Input;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.BatchImport
{
    public class ImportContentErrorDialogViewModel : ViewModelBase
    {
        private List<string> invalidContentPackages;
        private ICommand copyCommand;

        public ImportContentErrorDialogViewModel(List<string> contentPackages)
        {
            // The list reference is kept as given, so later changes the caller makes to it show up
            // here.
            invalidContentPackages = contentPackages;
        }

        public List<string> InvalidContentPackages
        {
            get
            {
                return invalidContentPackages;
            }
        }

        public ICommand CopyCommand
        {
            get
            {
                if (copyCommand == null)
                {
                    copyCommand = new RelayCommand(
                        () => {
                            // One path per line, each ending with a line break.
                            System.Text.StringBuilder stbString = new System.Text.StringBuilder();
                            foreach (string contentPackageFile in invalidContentPackages)
                            {
                                stbString.AppendLine(contentPackageFile);
                            }

                            System.Windows.Clipboard.SetText(stbString.ToString());
                        }, 
                        () => {
                            // The command cannot run when the list is null or empty, so controls
                            // bound to it are disabled.
                            return invalidContentPackages != null && invalidContentPackages.Count > 0;
                        });
                }

                return copyCommand;
            }
        }
    }
}
