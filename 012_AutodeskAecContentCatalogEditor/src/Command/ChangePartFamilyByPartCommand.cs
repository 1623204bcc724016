namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using Autodesk.Aec.Content.CatalogEditor.Common;
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;

    /// <summary>
    /// Change the part family name by the part.
    /// </summary>
    internal class ChangePartFamilyByPartCommand : ICommandBase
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
        /// CatalogViewModel
        /// </summary>
        private CatalogViewModel catalogViewModel;

        /// <summary>
        /// parts
        /// </summary>
        private PartViewModel part;

        /// <summary>
        /// old Part Family Node ViewModel
        /// </summary>
        private TreeNodeViewModel oldPartFamilyNodeViewModel;

        /// <summary>
        /// new Part Family Node ViewModel
        /// </summary>
        private TreeNodeViewModel newPartFamilyNodeViewModel;

        /// <summary>
        /// Initializes a new instance of the ChangePartFamilyByPartCommand class.
        /// </summary>
        /// <param name="oldValue">Old Value</param>
        /// <param name="newValue">New Value</param>
        /// <param name="catalogViewModel"> CatalogViewModel</param>
        /// <param name="part">PartViewModel</param>
        public ChangePartFamilyByPartCommand(string oldValue, string newValue, CatalogViewModel catalogViewModel, PartViewModel part)
        {
            this.oldValue = oldValue;
            this.newValue = newValue;
            this.catalogViewModel = catalogViewModel;

            this.part = part;
        }

        /// <summary>
        /// ChangePartFamilyByPartCommand  
        /// </summary>
        /// <returns>true if the command is executed successfully.</returns>
        public bool Execute()
        {
            // change part's PartFamilyName
            this.part.IsDisablePropertyChanged = true;

            // revert the old status
            this.catalogViewModel.RevertAddPart(this.part, ref this.oldPartFamilyNodeViewModel);

            // change part's PartFamilyName
            this.part.Properties[ConstStringDefinition.PARTFAMILYNAME_COL] = this.newValue;

            // refrash the new status
            this.catalogViewModel.AddPart(this.part, ref this.newPartFamilyNodeViewModel);
          
            this.part.IsDisablePropertyChanged = false;
            return true;
        }

        /// <summary>
        /// Undoes changes
        /// </summary>
        public void Undo()
        {
            this.part.IsDisablePropertyChanged = true;

            // revert the old status
            this.catalogViewModel.RevertAddPart(this.part, ref this.newPartFamilyNodeViewModel);

            this.part.Properties[ConstStringDefinition.PARTFAMILYNAME_COL] = this.oldValue;

            // refrash the new status
            this.catalogViewModel.AddPart(this.part, ref this.oldPartFamilyNodeViewModel);

            this.part.IsDisablePropertyChanged = false;
        }

        /// <summary>
        /// ReCreate changes
        /// </summary>
        public void Redo()
        {
            this.Execute();
        }
    }
}
