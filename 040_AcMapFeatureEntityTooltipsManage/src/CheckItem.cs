using System.ComponentModel;

namespace AcMapFeatureEntityTooltipsManager
{
    /// <summary>
    /// Check item with IsChecked and Text properties.
    /// Uses INotifyPropertyChanged to support data binding.
    /// </summary>
    public class CheckItem : INotifyPropertyChanged
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public CheckItem(string text, bool isChecked)
        {
            Text = text;
            IsChecked = isChecked;
        }
        /// <summary>
        /// IsChecked Bindable
        /// </summary>
        private bool _isChecked;
        /// <summary>
        /// Only IsChecked raises PropertyChanged; Text does not, so Text is meant to be set once,
        /// before binding.
        /// </summary>
        public bool IsChecked
        {
            get { return _isChecked; }
            set {
                _isChecked = value;
                if (PropertyChanged != null)
                    PropertyChanged(this, new PropertyChangedEventArgs("IsChecked"));
            }
        }
        /// <summary>
        /// Text Bindable
        /// </summary>
        public string Text { get; set; }

        /// <summary>
        /// INotifyPropertyChanged implementation
        /// PropertyChanged annonces when IsChecked property
        /// has been changed.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;
    }
}
