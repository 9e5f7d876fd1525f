/*
 * Adds AddRange to ObservableCollection: items go straight into Items with no per-item events,
 * then Count, indexer and one Reset notification are raised, even for empty input.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;

namespace altatec.Collections
{
    public class ImprovedCollection<T> : ObservableCollection<T>
    {
        public void AddRange(IEnumerable<T> dataToAdd)
        {
            // Throws when a CollectionChanged handler is changing the collection.
            CheckReentrancy();

            // Add the values to the underlying collection
            foreach (T data in dataToAdd)
            {
                this.Items.Add(data);
            }

            var eventArgs = new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset);
            OnPropertyChanged(new PropertyChangedEventArgs("Count"));
            OnPropertyChanged(new PropertyChangedEventArgs("Item[]"));
            OnCollectionChanged(eventArgs);
        }
    }
}
