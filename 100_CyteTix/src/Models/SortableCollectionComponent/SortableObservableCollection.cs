using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;

namespace CyteTix.Models.SortableCollectionComponent
{
  public static class SortableExtensions
  {
    /// <summary>
    ///   Gets the value of a dotted property path on the object
    /// </summary>
    public static object GetPropValue(string i_PropertyName, object i_Obj)
    {
      // Follows a dotted path such as "A.B" one public property at a time; a null step or an
      // unknown name returns null.
      foreach (var part in i_PropertyName.Split('.'))
      {
        if (i_Obj == null) { return null; }

        var type = i_Obj.GetType();
        var info = type.GetProperty(part);
        if (info == null) { return null; }

        i_Obj = info.GetValue(i_Obj, null);
      }
      return i_Obj;
    }

    public static IEnumerable<TSource> BuildSorts<TSource>(this IEnumerable<TSource> i_Source, SortDescription i_SortDescription)
    {
      IOrderedEnumerable<TSource> orderedEnumerable = null;
      Func<TSource, Object> func;
      if (i_SortDescription == null)
      {
        // Without a description every item gets the same key, so the order is effectively
        // unchanged.
        Func<TSource, Object> defaulCaseFunc = s => StringComparer.CurrentCultureIgnoreCase;
        return i_Source?.OrderBy(defaulCaseFunc).AsEnumerable();
      }

      func = i_Item => GetPropValue(i_SortDescription.PropertyName, i_Item);
      // The property value is used as the sort key, so it must implement IComparable or the sort
      // throws when it is enumerated.
      orderedEnumerable = i_SortDescription.Direction == SortDirection.Ascending ? i_Source.OrderBy(func) : i_Source.OrderByDescending(func);

      // Spit back what we get (a IOrderedEnumerable, which implements IEnumerable)
      return orderedEnumerable != null ? orderedEnumerable.AsEnumerable() : i_Source;
    }
  }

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

  [Serializable]
  public class SortDescription
  {
    public string PropertyName { get; set; }

    public SortDirection Direction { get; set; }
  }
}
