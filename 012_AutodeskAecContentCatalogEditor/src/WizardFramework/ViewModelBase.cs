using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows.Input;
using Autodesk.Aec.Content.WizardFramework.Command;

namespace Autodesk.Aec.Content.WizardFramework.ViewModel
{
    /// <summary>Base of the wizard's view models: raises PropertyChanged.</summary>
    public class ViewModelBase : INotifyPropertyChanged
    {
        private string displayName;

        public event PropertyChangedEventHandler PropertyChanged;

        public virtual string DisplayName
        {
            get { return this.displayName; }
            set { this.displayName = value; this.OnPropertyChanged("DisplayName"); }
        }

        public virtual void OnPropertyChanged(string propertyName)
        {
            var handler = this.PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>One page of a wizard.</summary>
    public abstract class WizardPageViewModelBase : ViewModelBase
    {
        private string description;
        private bool isCurrentPage;

        public string Description
        {
            get { return this.description; }
            set { this.description = value; this.OnPropertyChanged("Description"); }
        }

        /// <summary>The wizard holding this page.</summary>
        public WizardFormViewModel FormViewModel { get; internal set; }

        public bool IsCurrentPage
        {
            get { return this.isCurrentPage; }
            internal set { this.isCurrentPage = value; this.OnPropertyChanged("IsCurrentPage"); }
        }

        /// <summary>Called each time the page becomes the current page.</summary>
        public virtual void OnActivate()
        {
        }

        /// <summary>Called before the wizard leaves the page forwards (or finishes); false keeps it.</summary>
        public virtual bool OnMoveNext()
        {
            return true;
        }

        /// <summary>Whether the page's input lets the wizard move on.</summary>
        public virtual bool ValidatePage()
        {
            return true;
        }
    }

    /// <summary>The wizard: its pages, the current page and the Back / Next / Finish / Cancel commands.</summary>
    public class WizardFormViewModel : ViewModelBase
    {
        private readonly ObservableCollection<WizardPageViewModelBase> pages = new ObservableCollection<WizardPageViewModelBase>();
        private WizardPageViewModelBase currentPage;
        private int furthestValidPage;

        /// <summary>Raised with true when the wizard finishes.</summary>
        public event System.EventHandler RequestClose;

        public ObservableCollection<WizardPageViewModelBase> Pages
        {
            get { return this.pages; }
        }

        public void AddPage(WizardPageViewModelBase page)
        {
            page.FormViewModel = this;
            this.pages.Add(page);
            if (this.currentPage == null)
            {
                this.CurrentPage = page;
            }
        }

        public WizardPageViewModelBase CurrentPage
        {
            get { return this.currentPage; }
            private set
            {
                if (this.currentPage == value)
                {
                    return;
                }

                if (this.currentPage != null)
                {
                    this.currentPage.IsCurrentPage = false;
                }

                this.currentPage = value;
                if (this.currentPage != null)
                {
                    this.currentPage.IsCurrentPage = true;
                    this.currentPage.OnActivate();
                }

                this.OnPropertyChanged("CurrentPage");
                this.OnPropertyChanged("IsOnLastPage");
            }
        }

        public bool IsOnLastPage
        {
            get { return this.currentPage != null && this.pages.IndexOf(this.currentPage) == this.pages.Count - 1; }
        }

        /// <summary>The pages after the current one must be passed again (their input depends on it).</summary>
        public void ResetStateFromCurrentPage()
        {
            this.furthestValidPage = this.pages.IndexOf(this.currentPage);
            CommandManager.InvalidateRequerySuggested();
        }

        public ICommand MoveBackCommand
        {
            get { return new RelayCommand(this.MoveBack, () => this.pages.IndexOf(this.currentPage) > 0); }
        }

        public ICommand MoveNextCommand
        {
            get { return new RelayCommand(() => this.MoveNext(), () => !this.IsOnLastPage && this.currentPage != null && this.currentPage.ValidatePage()); }
        }

        public ICommand FinishCommand
        {
            get { return new RelayCommand(this.Finish, () => this.IsOnLastPage && this.currentPage.ValidatePage()); }
        }

        public void MoveBack()
        {
            int index = this.pages.IndexOf(this.currentPage);
            if (index > 0)
            {
                this.CurrentPage = this.pages[index - 1];
            }
        }

        public bool MoveNext()
        {
            int index = this.pages.IndexOf(this.currentPage);
            if (index < 0 || index >= this.pages.Count - 1 || !this.currentPage.ValidatePage() || !this.currentPage.OnMoveNext())
            {
                return false;
            }

            this.furthestValidPage = System.Math.Max(this.furthestValidPage, index + 1);
            this.CurrentPage = this.pages[index + 1];
            return true;
        }

        public void Finish()
        {
            if (this.currentPage != null && this.currentPage.ValidatePage() && this.currentPage.OnMoveNext())
            {
                this.Close();
            }
        }

        private void Close()
        {
            var handler = this.RequestClose;
            if (handler != null)
            {
                handler(this, System.EventArgs.Empty);
            }
        }
    }
}
