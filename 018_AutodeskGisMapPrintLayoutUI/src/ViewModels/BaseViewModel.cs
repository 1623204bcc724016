/*
 * Provides property change notification for view models. SetValue stores a new value and raises
 * PropertyChanged under the calling property's name; MapNamesViewModel uses it for its Name.
 */
using System.ComponentModel;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    public class BaseViewModel: INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        


        protected void SetValue<T>(ref T data, T value, [System.Runtime.CompilerServices.CallerMemberName] string propName = null)
        {
            // A null value, or one equal to the current value, leaves the field unchanged and
            // raises no notification.
            if (value != null && !value.Equals(data))
            {
                data = value;
                FirePropertyChanged(propName);
            }
        }

        protected void FirePropertyChanged(string propName)
        {
            if (!string.IsNullOrEmpty(propName) && PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propName));
        }
  
    }


    class MapNamesViewModel : BaseViewModel
    {        
        private string _name;
        public string Name
        {
            get { return _name; }
            set { this.SetValue(ref _name, value, "Name"); }
        }
    }
}
