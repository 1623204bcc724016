using System.ComponentModel;

namespace Autodesk.Gis.Map.TextEdit.Utils
{
    /// <summary>
    /// What the progress window of a long conversion shows (its title and messages) and whether the
    /// user asked to stop.
    /// </summary>
    public class IndeteminateProgressBarContext : INotifyPropertyChanged
    {
        private string _title;
        private string _primaryMessage;
        private string _secondaryMessage;
        private bool _isContinue = true;

        public string Title
        {
            get { return _title; }
            set { _title = value; OnPropertyChanged("Title"); }
        }

        public string PrimaryMessage
        {
            get { return _primaryMessage; }
            set { _primaryMessage = value; OnPropertyChanged("PrimaryMessage"); }
        }

        public string SecondaryMessage
        {
            get { return _secondaryMessage; }
            set { _secondaryMessage = value; OnPropertyChanged("SecondaryMessage"); }
        }

        /// <summary>False once the user cancelled.</summary>
        public bool IsContinue
        {
            get { return _isContinue; }
            set { _isContinue = value; OnPropertyChanged("IsContinue"); }
        }

        /// <summary>The converter's cancel check: it stops when the user cancelled.</summary>
        public void Canceled(Autodesk.Gis.Map.Utils.CheckCancelArgs args)
        {
            args.IsCanceled = !IsContinue;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string name)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(name));
        }
    }
}
