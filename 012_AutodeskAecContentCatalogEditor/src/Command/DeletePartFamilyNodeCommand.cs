namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using System.Collections.Generic;
    using Autodesk.Aec.Content.CatalogEditor.Common;
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;

    /// <summary>
    /// Delete the part family group.
    /// </summary>
    public class DeletePartFamilyNodeCommand : ICommandBase
    {
        /// <summary>
        /// Selected treeNode
        /// </summary>
        private TreeNodeViewModel partFamilyNode;

        /// <summary>
        /// Deleted Parts
        /// </summary>
        private Dictionary<PartViewModel, EditStatus> deletedParts;

        /// <summary>
        /// Initializes a new instance of the DeletePartFamilyNodeCommand class. 
        /// </summary>
        /// <param name="selectedNode">Selected treeNode</param>
        public DeletePartFamilyNodeCommand(TreeNodeViewModel selectedNode)
        {
            this.partFamilyNode = selectedNode;
            this.deletedParts = new Dictionary<PartViewModel, EditStatus>();
        }

        /// <summary>
        /// Delete the part family group 
        /// </summary>
        /// <returns>true if the command is executed successfully.</returns>
        public bool Execute()
        {
            // Only the PartFamilyNode can be executed.
            if (this.partFamilyNode.NodeType != TreeNodeType.PartFamilyNode)
            {
                // Only a part family node can be deleted; other node types leave the command
                // unexecuted.
                return false;
            }

            // Gets the all of parts need to delete.
            foreach (PartViewModel part in this.partFamilyNode.AllParts)
            {
                // Parts already marked deleted are skipped so Undo does not bring them back.
                if (part.Status != EditStatus.Delete)
                {
                    // Calling Execute twice on one instance would throw here, because the same
                    // parts are added again.
                    this.deletedParts.Add(part, part.Status);
                }
            }

            // Delete the all of parts need to delete.
            foreach (PartViewModel partty in this.deletedParts.Keys)
            {
                // Parts are only marked deleted, not removed, so Undo can restore their earlier
                // status.
                partty.Status = EditStatus.Delete;
            }

            // Depends on the undo/redo design, don't delete any part.
            
            // Split the group.
            this.partFamilyNode.Parent.IsSelected = true;
            // The parent is selected before the node is removed so the selection does not land on
            // a detached node.
            this.partFamilyNode.Parent.Children.Remove(this.partFamilyNode);
            this.partFamilyNode.Parent.OnPropertyChanged("Children");
            
            return true;
        }

        /// <summary>
        /// Undoes changes
        /// </summary>
        public void Undo()
        {
            // Revert the all of parts.
            foreach (KeyValuePair<PartViewModel, EditStatus> keyPair in this.deletedParts)
            {
                PartViewModel part = keyPair.Key;
                part.Status = keyPair.Value;
            }

            // Add the partFamilyNodeViewModel again.
            this.partFamilyNode.Parent.Children.Add(this.partFamilyNode);
            this.partFamilyNode.Parent.OnPropertyChanged("Children");
            this.partFamilyNode.IsSelected = true;
        }

        /// <summary>
        /// ReCreate changes
        /// </summary>
        public void Redo()
        {
            // Redo reuses the list gathered by Execute instead of scanning the parts again.
            foreach (PartViewModel part in this.deletedParts.Keys)
            {
                part.Status = EditStatus.Delete;
            }

            this.partFamilyNode.Parent.Children.Remove(this.partFamilyNode);
            this.partFamilyNode.Parent.OnPropertyChanged("Children");
            this.partFamilyNode.Parent.IsSelected = true;
        }
    }
}
