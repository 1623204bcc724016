namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using System;
    using System.Collections.Generic;
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;

    /// <summary>
    /// Change the part family name by the group.
    /// </summary>
    public class ChangePartFamilyByGroupCommand : ICommandBase
    {
        /// <summary>
        /// Old Value
        /// </summary>
        private string oldValue;

        /// <summary>
        /// New Value
        /// </summary>
        private string newValue;

        /// <summary>
        /// TreeNode
        /// </summary>
        private TreeNodeViewModel partFamily;

        /// <summary>
        /// Parts
        /// </summary>
        private List<PartViewModel> parts;

        /// <summary>
        /// New Value existing.
        /// </summary>
        private bool isNewValueExisting;

        /// <summary>
        /// Initializes a new instance of the ChangePartFamilyByGroupCommand class. 
        /// </summary>
        /// <param name="oldValue">Old Value</param>
        /// <param name="newValue">New Value</param>
        /// <param name="selectedNode">TreeNode</param>
        public ChangePartFamilyByGroupCommand(string oldValue, string newValue, TreeNodeViewModel selectedNode)
        {
            this.oldValue = oldValue;
            this.newValue = newValue;
            this.partFamily = selectedNode;

            // The parts are copied now so undo and redo act on the same set even if the node's
            // parts change later.
            this.parts = new List<PartViewModel>(selectedNode.AllParts);

            // judge the new part family name existing or not
            foreach (TreeNodeViewModel partFamilyNode in this.partFamily.Parent.Children)
            {
                // Ordinal match, so names differing only in case count as different families.
                if (string.Equals(partFamilyNode.Name, this.newValue, StringComparison.Ordinal))
                {
                    // When the name already exists, the renamed node merges into that family and
                    // is taken out of the tree.
                    this.isNewValueExisting = true;
                }
            }
        }

        /// <summary>
        /// ChangePartFamilyByGroupCommand  
        /// </summary>
        /// <returns>true if the command is executed successfully.</returns>
        public bool Execute()
        {
            // change parts
            foreach (PartViewModel part in this.parts)
            {
                // Change notification is off while writing so this edit is not recorded again as a
                // separate cell change.
                part.IsDisablePropertyChanged = true;
                part.Properties[CaMgdSchemaConstants.PartFamilyName] = this.newValue;
                part.IsDisablePropertyChanged = false;
            }

            // change partfamily
            this.partFamily.DisplayName = this.newValue;

            if (this.isNewValueExisting)
            {
                // The node is removed but its parts keep the new family name, so they show under
                // the existing family.
                this.partFamily.Parent.Children.Remove(this.partFamily);
                this.partFamily.Parent.OnPropertyChanged("Children");

                // select the partFamily node relevant to this part.
                this.partFamily.IsSelected = true;
            }
            else
            {
                this.partFamily.Parent.OnPropertyChanged("Children");

                // select the partFamily node relevant to this part.
                this.partFamily.IsSelected = true;
            }

            return true;
        }

        /// <summary>
        /// Undoes changes
        /// </summary>
        public void Undo()
        {
            // change parts
            foreach (PartViewModel part in this.parts)
            {
                part.IsDisablePropertyChanged = true;
                part.Properties[CaMgdSchemaConstants.PartFamilyName] = this.oldValue;
                part.IsDisablePropertyChanged = false;
            }

            this.partFamily.DisplayName = this.oldValue;

            // change partfamily
            if (this.isNewValueExisting)
            {
                // Puts the merged-away node back; it is appended at the end of Children, not at
                // its earlier position.
                this.partFamily.Parent.Children.Add(this.partFamily);
                this.partFamily.Parent.OnPropertyChanged("Children");

                // select the partFamily node relevant to this part.
                this.partFamily.IsSelected = true;
            }
            else
            {
                this.partFamily.Parent.OnPropertyChanged("Children");

                // select the partFamily node relevant to this part.
                this.partFamily.IsSelected = true;
            }
        }

        /// <summary>
        /// ReCreate changes
        /// </summary>
        public void Redo()
        {
            // Redo replays Execute with the same captured parts and merge decision.
            this.Execute();
        }
    }
}
