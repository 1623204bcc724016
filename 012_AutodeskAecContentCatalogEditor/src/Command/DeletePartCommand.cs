namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using System.Collections.Generic;
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;

    /// <summary>
    /// Delete the selected parts.
    /// </summary>
    public class DeletePartCommand : ICommandBase
    {
        /// <summary>
        /// CatalogViewModel
        /// </summary>
        private CatalogViewModel catalogViewModel;

        /// <summary>
        /// selectedParts
        /// </summary>
        private Dictionary<PartViewModel, PartStatus> selectedParts = new Dictionary<PartViewModel, PartStatus>();

        /// <summary>
        /// Initializes a new instance of the DeletePartCommand class. 
        /// </summary>
        /// <param name="catalogViewModel">CatalogViewModel</param>
        public DeletePartCommand(CatalogViewModel catalogViewModel)
        {
            this.catalogViewModel = catalogViewModel;

            // Parts and their edit status are captured now, since the selection can change before
            // undo.
            foreach (PartViewModel partsVM in this.catalogViewModel.SelectedNode.SelectedParts)
            {
                // Dictionary.Add throws if the same part appears twice in the selection.
                this.selectedParts.Add(partsVM, new PartStatus(partsVM.Status));
            }
        }

        /// <summary>
        /// Delete the selected parts
        /// </summary>
        /// <returns>true if the command is executed successfully.</returns>
        public bool Execute()
        {
            foreach (PartViewModel part in this.selectedParts.Keys)
            {
                TreeNodeViewModel partFamilyNode = null;

                // DeletePart hands back the family node the part left, which Undo needs to put it
                // back.
                this.catalogViewModel.DeletePart(part, ref partFamilyNode);
                this.selectedParts[part].OriginalPartFamilyNode = partFamilyNode;
            }

            return true;
        }

        /// <summary>
        /// Undoes changes
        /// </summary>
        public void Undo()
        {
            foreach (PartViewModel part in this.selectedParts.Keys)
            {
                // Each part gets back the status it had before deletion along with its family
                // node.
                this.catalogViewModel.RevertDeletePart(part, this.selectedParts[part].OriginalStatus, this.selectedParts[part].OriginalPartFamilyNode);
            }
        }

        /// <summary>
        /// ReCreate changes
        /// </summary>
        public void Redo()
        {
            // Redo re-runs Execute, refreshing the stored family node for each part.
            this.Execute();
        }

        /// <summary>
        /// PartStatus
        /// </summary>
        private class PartStatus
        {
            /// <summary>
            /// Initializes a new instance of the PartStatus class. 
            /// </summary>
            /// <param name="status">status</param>
            /// <param name="partFamily">partFamily</param>
            public PartStatus(EditStatus status, TreeNodeViewModel partFamily = null)
            {
                this.OriginalStatus = status;
                this.OriginalPartFamilyNode = partFamily;
            }

            /// <summary>
            /// Gets or sets original edit status of the part.
            /// </summary>
            public EditStatus OriginalStatus { get; set; }

            /// <summary>
            /// Gets or sets the partFamily.
            /// </summary>
            public TreeNodeViewModel OriginalPartFamilyNode { get; set; }
        }
    }
}
