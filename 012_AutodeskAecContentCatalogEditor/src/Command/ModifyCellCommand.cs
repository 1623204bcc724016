namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;

    /// <summary>
    /// Change the value of a cell.
    /// </summary>
    internal class ModifyCellCommand : ICommandBase
    {
        /// <summary>
        /// Old Value
        /// </summary>
        private string oldValue;

        /// <summary>
        ///  New Value
        /// </summary>
        private string newValue;

        /// <summary>
        /// Property Name
        /// </summary>
        private string propertyName;

        /// <summary>
        /// PropertiesViewModel
        /// </summary>
        private PropertiesViewModel properties;

        /// <summary>
        /// Initializes a new instance of the ModifyCellCommand class. 
        /// </summary>
        /// <param name="propertyName">Property Name</param>
        /// <param name="oldValue"> Old Value</param>
        /// <param name="newValue">  New Value</param>
        /// <param name="properties">PropertyChanged</param>
        public ModifyCellCommand(string propertyName, string oldValue, string newValue, PropertiesViewModel properties)
        {
            this.oldValue = oldValue;
            this.newValue = newValue;
            this.properties = properties;
            this.propertyName = propertyName;
        }

        /// <summary>
        /// Change the value of property
        /// </summary>
        /// <returns>true if the command is executed successfully.</returns>
        public bool Execute()
        {
            // The cell already holds the new value when this command is made, so Execute changes
            // nothing and only records it.
            return true;
        }

        /// <summary>
        /// Undoes changes
        /// </summary>
        public void Undo()
        {
            // Notification is off so restoring the old value is not logged as a new edit.
            this.properties.IsDisablePropertyChanged = true;
            this.properties[this.propertyName] = this.oldValue;

            this.properties.IsDisablePropertyChanged = false;
        }

        /// <summary>
        /// ReCreate changes
        /// </summary>
        public void Redo()
        {
            this.properties.IsDisablePropertyChanged = true;
            this.properties[this.propertyName] = this.newValue;

            this.properties.IsDisablePropertyChanged = false;
        }
    }
}
