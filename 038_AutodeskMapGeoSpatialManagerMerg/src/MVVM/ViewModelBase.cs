using System.ComponentModel;

namespace Autodesk.Map.GeoSpatialManager.MergeTool.MVVM
{
    /// <summary>
    /// Base of the merge tool's view models and tree nodes: raises PropertyChanged for the views.
    /// </summary>
    public class ViewModelBase : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
