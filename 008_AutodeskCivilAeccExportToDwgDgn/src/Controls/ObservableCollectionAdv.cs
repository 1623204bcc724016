/*
 * Adds bulk insert and remove to an observable collection. Each one edits the underlying List<T>
 * in a single call, then raises one Reset notice plus Count and indexer changes, instead of one
 * event per item.
 */
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;

namespace Autodesk.Civil.AeccExportToDwgDgn.Controls
{
    public class ObservableCollectionAdv<T> : ObservableCollection<T>
    {
        public void RemoveRange(int index, int count)
        {
            // Throws, as the built-in methods do, when called from a CollectionChanged handler
            // while more than one handler is listening.
            CheckReentrancy();
            (this.Items as List<T>).RemoveRange(index, count);
            OnReset();            
        }

        public void InsertRange(int index, IEnumerable<T> collection)
        {
            CheckReentrancy();
            (this.Items as List<T>).InsertRange(index, collection);
            OnReset();            
        }

        private void OnReset()
        {
            OnPropertyChanged("Count");
            OnPropertyChanged("Item[]");
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
        }

        private void OnPropertyChanged(string propertyName)
        {
            OnPropertyChanged(new PropertyChangedEventArgs(propertyName));
        }
    }
}
