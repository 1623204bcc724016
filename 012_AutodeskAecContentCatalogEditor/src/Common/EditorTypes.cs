using System;
using System.Windows.Input;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>Edit state of a part row against the catalog.</summary>
    public enum EditStatus
    {
        None,
        NoneEdit,
        Insert,
        Update,
        Delete
    }

    /// <summary>Levels of the catalog tree.</summary>
    public enum TreeNodeType
    {
        IndustryNode,
        PartTypeNode,
        PartFamilyNode
    }

    /// <summary>Keys of the commands a view model binds to menus.</summary>
    public enum CommandKey
    {
        AddPartCommand,
        RemovePartCommand,
        DeletePartFamilyCommand,
        ChangePartFamilyByPartCommand,
        BeginRenamePartFamilyCommand,
        DataGridCellCopyCommand,
        DataGridCellPasteCommand
    }

    /// <summary>How a column's cells are shown and edited.</summary>
    public enum UIDataType
    {
        UNKNOWN,
        DATA_STRING,
        DATA_INT,
        DATA_DOUBLE,
        DATA_BOOLEAN,
        DATA_LIST,
        DATA_NOT_IMPLEMENTED
    }

    /// <summary>What the editor does at start-up.</summary>
    public enum StartupBehaviorOption
    {
        OpenNothing,
        OpenLatestOption,
        NewImperialOption,
        NewMetricOption,
        KeepCurrentOption
    }

    /// <summary>A grid whose current cell can be copied and pasted with Ctrl+C / Ctrl+V.</summary>
    public interface ICopyPasteCellValue
    {
        bool CopyCell_CanExecute();
        void CopyCell_Executed();
        bool PasteCell_CanExecute();
        void PasteCell_Executed();
    }

    /// <summary>Checks a cell's input text and gives the value to store.</summary>
    public interface IInputValidation
    {
        bool Validate(string value);
        string LastError { get; }
        string ValidatedValue { get; }
    }

    public delegate void PropertyDataChanged(object sender, PropertyDataChangedArgs e);

    public delegate void DataValidationed(object sender, DataValidationArgs e);

    public delegate void ReferenceDataDialogShown(object sender, ReferenceDataDialogShowArgs e);
}

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.Model
{
    public delegate void PageDataError(object sender, PageDataErrorArgs e);
}

namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    /// <summary>An undoable edit kept by the UndoRedoManager.</summary>
    public interface ICommandBase
    {
        bool Execute();
        void Undo();
        void Redo();
    }
}

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    /// <summary>Gives the commands that the menus and tool bars name in the window definition.</summary>
    public interface IWinFormCommand
    {
        ICommand GetCommand(string commandName);
    }

    /// <summary>Base of the view models: raises PropertyChanged.</summary>
    public class UIContextBase : System.ComponentModel.INotifyPropertyChanged
    {
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        public virtual void OnPropertyChanged(string propertyName)
        {
            var handler = this.PropertyChanged;
            if (handler != null)
            {
                handler(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
