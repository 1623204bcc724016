using System;
using System.Windows.Input;

namespace Autodesk.Aec.Content.WizardFramework.Command
{
    /// <summary>A command that runs a delegate.</summary>
    public class RelayCommand : ICommand
    {
        private readonly Action preExecute;
        private readonly Action execute;
        private readonly Func<bool> canExecute;

        public RelayCommand(Action execute)
            : this(execute, null)
        {
        }

        /// <summary>preExecute runs first (e.g. to commit a pending edit), then execute.</summary>
        public RelayCommand(Action preExecute, Action execute, Func<bool> canExecute)
            : this(execute, canExecute)
        {
            this.preExecute = preExecute;
        }

        public RelayCommand(Action execute, Func<bool> canExecute)
        {
            if (execute == null)
            {
                throw new ArgumentNullException("execute");
            }

            this.execute = execute;
            this.canExecute = canExecute;
        }

        public event EventHandler CanExecuteChanged
        {
            add { CommandManager.RequerySuggested += value; }
            remove { CommandManager.RequerySuggested -= value; }
        }

        public bool CanExecute(object parameter)
        {
            return this.canExecute == null || this.canExecute();
        }

        public void Execute(object parameter)
        {
            if (this.preExecute != null)
            {
                this.preExecute();
            }

            this.execute();
        }
    }

    /// <summary>A command that runs a delegate with the command parameter.</summary>
    public class RelayCommand<T> : ICommand
    {
        private readonly Action<T> preExecute;
        private readonly Action<T> execute;
        private readonly Predicate<T> canExecute;

        public RelayCommand(Action<T> execute)
            : this(execute, null)
        {
        }

        /// <summary>preExecute runs first (e.g. to commit a pending edit), then execute.</summary>
        public RelayCommand(Action<T> preExecute, Action<T> execute, Predicate<T> canExecute)
            : this(execute, canExecute)
        {
            this.preExecute = preExecute;
        }

        public RelayCommand(Action<T> execute, Predicate<T> canExecute)
        {
            if (execute == null)
            {
                throw new ArgumentNullException("execute");
            }

            this.execute = execute;
            this.canExecute = canExecute;
        }

        public event EventHandler CanExecuteChanged
        {
            add { CommandManager.RequerySuggested += value; }
            remove { CommandManager.RequerySuggested -= value; }
        }

        public bool CanExecute(object parameter)
        {
            return this.canExecute == null || this.canExecute(parameter is T ? (T)parameter : default(T));
        }

        public void Execute(object parameter)
        {
            T value = parameter is T ? (T)parameter : default(T);
            if (this.preExecute != null)
            {
                this.preExecute(value);
            }

            this.execute(value);
        }
    }
}
