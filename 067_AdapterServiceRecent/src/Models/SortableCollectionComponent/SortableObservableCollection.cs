using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;

namespace Adapter.Service.Recent.Models.SortableCollectionComponent
{
  /// <summary>
  /// Sorts on a determined column and direction, as long as the property implements IComparable.
  /// </summary>
  /// <typeparam name="T">The type of item that is added to this collection.</typeparam>
  ///  <seealso cref="System.Collections.ObjectModel.ObservableCollection{T}" />
  public class SortableObservableCollection<T> : ObservableCollection<T>
  {
    public SortableObservableCollection()
    {
      ExecuteNotifyCollectionChanged = true;
    }

    public SortDescription SortDescription { get; set; }

    protected Boolean ExecuteNotifyCollectionChanged { get; set; }

    /// <summary>
    /// The sorted items are copied to a list before Clear, because the query reads this same
    /// collection.
    /// </summary>
    public void RefreshSort()
    {
      // repopulate the collection
      var items = this.BuildSorts(SortDescription);
      if (items != null)
      {
        var sortedItems = items.ToList();
        // Notifications are suspended so that Clear and the re-adds do not each fire, and so that
        // InsertItem does not sort again recursively.
        this.ExecuteNotifyCollectionChanged = false;
        this.Clear();
        foreach (var sortedItem in sortedItems)
        {
          this.Add(sortedItem);
        }

        ExecuteNotifyCollectionChanged = true;

        // notify subscribers
        this.OnCollectionChanged(
            new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset)
        );
      }
    }

    protected override void OnCollectionChanged(NotifyCollectionChangedEventArgs i_E)
    {
      // Buffer requests to suspend collection changes and reset it
      if (ExecuteNotifyCollectionChanged)
        base.OnCollectionChanged(i_E);
    }

    protected override void InsertItem(int index, T item)
    {
      base.InsertItem(index, item);
      // With notifications on, every single insert triggers a full re-sort and a Reset event.
      if (!this.ExecuteNotifyCollectionChanged) return;

      RefreshSort();
    }

    public void AddRange(IEnumerable<T> i_List)
    {
      // Items are added unsorted while notifications are suspended, and a single Reset follows.
      if (i_List == null) throw new ArgumentNullException("i_List");
      // Suspend notifications while we rebuild the collection
      ExecuteNotifyCollectionChanged = false;
      foreach (var item in i_List)
        Add(item);

      // Resuming notifications and notify UI controls to rebuild collection :)
      ExecuteNotifyCollectionChanged = true;
      OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
    }
  }
}
