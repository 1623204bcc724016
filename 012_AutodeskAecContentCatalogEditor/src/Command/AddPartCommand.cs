/*
 * Records adding one part to the catalog as an undoable step. Execute copies the part's image and
 * the drawing beside it into the catalog's temp folders, points the part's image path at the copy,
 * adds the part through the catalog view model, and then deletes the folder the image came from.
 * Undo and Redo only remove and re-add the part through the view model, passing the same node
 * field by reference each time. They copy no files.
 */
namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using System;
    using System.IO;
    using Autodesk.Aec.Content.CatalogEditor.Common;
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;

    /// <summary>
    /// Undo or redo the operation of "add one new part".
    /// </summary>
    public class AddPartCommand : ICommandBase
    {
        /// <summary>
        /// Part
        /// </summary>
        private PartViewModel part;

        /// <summary>
        /// CatalogViewModel
        /// </summary>
        private CatalogViewModel catalogViewModel;

        /// <summary>
        /// partFamilyNodeViewModel
        /// </summary>
        private TreeNodeViewModel partFamilyNodeViewModel;

        /// <summary>
        /// Initializes a new instance of the AddPartCommand class.
        /// </summary>
        /// <param name="part">PartViewModel</param>
        /// <param name="catalogViewModel">CatalogViewModel</param>
        public AddPartCommand(PartViewModel part, CatalogViewModel catalogViewModel)
        {
            this.part = part;
            this.catalogViewModel = catalogViewModel;
            this.part.IsDisablePropertyChanged = false;
        }

        /// <summary>
        /// Add the new difinition to catalog view model.
        /// </summary>
        /// <returns>Whether operation success.</returns>
        public bool Execute()
        {
            string tempPath = this.catalogViewModel.GetCatalogTempPath();
            string imgFolder = Path.Combine(tempPath, ConstStringDefinition.FOLDER_NAME_IMG);
            string dwgFolder = Path.Combine(tempPath, ConstStringDefinition.FOLDER_NAME_DWG);

            // create the temp folders while they don't exists
            if (!Directory.Exists(imgFolder))
            {
                Directory.CreateDirectory(imgFolder);
            }

            if (!Directory.Exists(dwgFolder))
            {
                Directory.CreateDirectory(dwgFolder);
            }

            // Stays null when the part has no image path, so the folder deletion below is skipped.
            string existFolder = null;
            if (this.part.ImagePath != null)
            {
                existFolder = Path.GetDirectoryName(this.part.ImagePath);
                string partFamilyId = this.part.PartFamilyId;
                // Files are named after the part family id, so family "F1" maps to
                // imgFolder\F1.PNG. An existing copy is kept, not overwritten.
                string destPath = string.Format("{0}\\{1}.PNG", imgFolder, partFamilyId);

                if (!File.Exists(destPath) && File.Exists(this.part.ImagePath))
                {
                    File.Copy(this.part.ImagePath, destPath, true);
                }

                // Repointed even when no copy was made, because the source was missing or the
                // target already existed.
                this.part.ImagePath = destPath;

                // The drawing is looked for in the image's own folder under the same family id
                // with a .DWG extension.
                string sourceFilePath = string.Format("{0}\\{1}.DWG", existFolder, partFamilyId);
                string destFilePath = string.Format("{0}\\{1}.DWG", dwgFolder, partFamilyId);
                if (!File.Exists(destFilePath) && File.Exists(sourceFilePath))
                {
                    File.Copy(sourceFilePath, destFilePath, true);
                }
            }

            // Runs only after the files are in the temp folders, so the part's image path already
            // points there.
            this.catalogViewModel.AddPart(this.part, ref this.partFamilyNodeViewModel);

            // delete temp folder
            try
            {
                // Removes the whole source folder recursively. A failure is only logged, and
                // Execute still returns true.
                if (!string.IsNullOrEmpty(existFolder))
                {
                    Directory.Delete(existFolder, true);
                }
            }
            catch (Exception ex)
            {
                EditorHelper.LogErrorTrace(ex.Message);
            }

            return true;
        }

        /// <summary>
        /// Undoes changes
        /// </summary>
        public void Undo()
        {
            this.catalogViewModel.RevertAddPart(this.part, ref this.partFamilyNodeViewModel);
        }

        /// <summary>
        /// ReCreate changes
        /// </summary>
        public void Redo()
        {
            // Re-adds the part without repeating the file copying or the folder deletion.
            this.catalogViewModel.AddPart(this.part, ref this.partFamilyNodeViewModel);
        }
    }
}
