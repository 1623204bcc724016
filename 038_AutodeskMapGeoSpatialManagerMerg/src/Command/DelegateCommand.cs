/*
 * Wraps delegates as WPF commands, one class without a parameter and one with a parameter of type
 * T. Each handler given to CanExecuteChanged goes both into the command's own list and onto
 * CommandManager.RequerySuggested. So RaiseCanExecuteChanged reaches it for this command alone,
 * and WPF's general requery reaches it too. Remove undoes both, so add and remove must stay
 * mirrored.
 */
using System;
using System.Windows.Input;

namespace Autodesk.Map.GeoSpatialManager.MergeTool.Command
{
    /// <summary>
    /// A command that calls the given delegates; enabled when no CanExecute delegate is given.
    /// Views are told to query CanExecute again on RaiseCanExecuteChanged and whenever WPF
    /// suggests it (after input), so buttons follow the selection.
    /// </summary>
    public class DelegateCommand : ICommand
    {
        private readonly Action _execute;
        private readonly Func<bool> _canExecute;
        private EventHandler _canExecuteChanged;

        public DelegateCommand(Action execute) : this(execute, null) { }

        public DelegateCommand(Action execute, Func<bool> canExecute)
        {
            _execute = execute;
            _canExecute = canExecute;
        }

        public event EventHandler CanExecuteChanged
        {
            add { _canExecuteChanged += value; CommandManager.RequerySuggested += value; }
            remove { _canExecuteChanged -= value; CommandManager.RequerySuggested -= value; }
        }

        /// <summary>
        /// With no predicate this returns true without calling anything. Otherwise the predicate's
        /// result is returned as is.
        /// </summary>
        public bool CanExecute() => _canExecute == null || _canExecute();

        /// <summary>
        /// A null action makes Execute do nothing, while CanExecute may still report true.
        /// </summary>
        public void Execute() => _execute?.Invoke();

        /// <summary>
        /// Only the handlers on this command's own list are called; other commands are not
        /// requeried.
        /// </summary>
        public void RaiseCanExecuteChanged() => _canExecuteChanged?.Invoke(this, EventArgs.Empty);

        bool ICommand.CanExecute(object parameter) => CanExecute();

        void ICommand.Execute(object parameter) => Execute();
    }

    /// <summary>
    /// A command with a parameter of type T.
    /// </summary>
    public class DelegateCommand<T> : ICommand
    {
        private readonly Action<T> _execute;
        private readonly Func<T, bool> _canExecute;
        private EventHandler _canExecuteChanged;

        public DelegateCommand(Action<T> execute) : this(execute, null) { }

        public DelegateCommand(Action<T> execute, Func<T, bool> canExecute)
        {
            _execute = execute;
            _canExecute = canExecute;
        }

        public event EventHandler CanExecuteChanged
        {
            add { _canExecuteChanged += value; CommandManager.RequerySuggested += value; }
            remove { _canExecuteChanged -= value; CommandManager.RequerySuggested -= value; }
        }

        public bool CanExecute(T parameter) => _canExecute == null || _canExecute(parameter);

        public void Execute(T parameter) => _execute?.Invoke(parameter);

        public void RaiseCanExecuteChanged() => _canExecuteChanged?.Invoke(this, EventArgs.Empty);

        /// <summary>
        /// The unchecked cast throws InvalidCastException for an argument of another type. It
        /// throws NullReferenceException when a null argument meets a value-type T.
        /// </summary>
        bool ICommand.CanExecute(object parameter) => CanExecute((T)parameter);

        void ICommand.Execute(object parameter) => Execute((T)parameter);
    }
}
