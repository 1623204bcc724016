/*
 * Base for the view models: NotifyPropertyChanged raises PropertyChanged with the given property
 * name so bound views refresh, and does nothing when nobody is subscribed.
 */
using System.ComponentModel;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    public class ViewModelBase : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected void NotifyPropertyChanged(string info)
        {
            PropertyChangedEventArgs propertyChangedEventArgs = new PropertyChangedEventArgs(info);
            if (PropertyChanged != null)
            {
                PropertyChanged(this, propertyChangedEventArgs);
            }
        }

    }
}
