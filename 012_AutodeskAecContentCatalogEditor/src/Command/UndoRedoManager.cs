namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Undo Redo Manager
    /// </summary>
    public class UndoRedoManager
    {
        #region Private Data

        /// <summary>
        /// NotifyStateChanged
        /// </summary>
        private EventHandler stateChanged;

        /// <summary>
        /// command list
        /// </summary>
        private List<ICommandBase> historyCommands = new List<ICommandBase>();

        /// <summary>
        /// next index
        /// </summary>
        private int nextUndo = -1;

        #endregion

        #region Events

        /// <summary>
        /// Occurs when State Changed
        /// </summary>
        public event EventHandler StateChanged
        {
            add { this.stateChanged += value; }
            remove { this.stateChanged -= value; }
        }

        #endregion

        #region Public Properties
        /// <summary>
        /// Gets a value indicating whether if it can redo. 
        /// </summary>
        public bool CanRedo
        {
            get
            {
                // Redo is possible while the pointer sits before the last command, including -1
                // after everything is undone.
                return this.historyCommands.Count > 0 && !(this.nextUndo == this.historyCommands.Count - 1);
            }
        }

        /// <summary>
        /// Gets a value indicating whether using undo.
        /// </summary>
        public bool CanUndo
        {
            get
            {
                // nextUndo is the index of the next command to undo; -1 means nothing is left to
                // undo.
                return this.historyCommands.Count > 0 && this.nextUndo >= 0 && this.nextUndo < this.historyCommands.Count;
            }
        }

        #endregion

        #region Public Method
        /// <summary>
        /// need to come back
        /// </summary>
        public void Redo()
        {
            if (this.CanRedo)
            {
                // The command to redo is the one just after the undo pointer.
                int commandIndex = this.nextUndo + 1;
                ICommandBase commandToRedo = this.historyCommands[commandIndex];
                commandToRedo.Redo();

                this.nextUndo++;
                this.NotifyStateChanged();
            }
        }

        /// <summary>
        /// Undo the last command.
        /// </summary>
        public void Undo()
        {
            if (this.CanUndo)
            {
                ICommandBase commandToUndo = this.historyCommands[this.nextUndo];
                commandToUndo.Undo();

                this.nextUndo--;
                this.NotifyStateChanged();
            }
        }

        /// <summary>
        /// Add a command to the Command list. 
        /// </summary>
        /// <param name="command">Undo/Redo Common</param>
        public void AddCommandToHistory(ICommandBase command)
        {
            // A new command drops every undone command after the pointer, so redo history ends
            // here.
            this.PurgeUndoneCommands();
            this.historyCommands.Add(command);

            // The pointer moves onto the new command, which is now the last in the list.
            this.nextUndo++;
            this.NotifyStateChanged();
        }

        /// <summary>
        /// Purge the Command list.
        /// </summary>
        public void PurgeAllCommands()
        {
            // purge everything
            this.historyCommands.Clear();
            this.nextUndo = -1;
            this.NotifyStateChanged();
        }
        #endregion

        /// <summary>
        /// Purge the undone commands from the Command list.
        /// </summary>
        private void PurgeUndoneCommands()
        {
            if (this.historyCommands.Count > 0 && this.nextUndo < this.historyCommands.Count - 1)
            {
                // With 5 commands and nextUndo 2, this removes 2 commands from index 3.
                this.historyCommands.RemoveRange(this.nextUndo + 1, this.historyCommands.Count - this.nextUndo - 1);
            }
        }

        /// <summary>
        /// Notify State Changed
        /// </summary>
        private void NotifyStateChanged()
        {
            if (this.stateChanged != null)
            {
                this.stateChanged(this, EventArgs.Empty);
            }
        }
    }
}
