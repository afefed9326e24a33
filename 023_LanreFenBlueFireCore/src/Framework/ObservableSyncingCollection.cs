/*
 * Keeps an observable list of wrappers in step with a source list. Edits made through this
 * collection go to the source first. If the source raises CollectionChanged, the handler then
 * applies the change here, building wrappers with the creator function; otherwise the change is
 * applied here directly. With captureContext, source events are sent synchronously to the
 * synchronization context that was current at construction.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Threading;

namespace LanreFen.BlueFire.Core.Framework;

public class ObservableSyncingCollection<TSource, TTarget> : ObservableCollection<TTarget> where TTarget : class, IWrapper<TSource>
{
    private readonly IList<TSource> _src;
    private readonly Func<TSource, TTarget> _targetCreator;
    private readonly SynchronizationContext _synchronizationContext;

    public ObservableSyncingCollection(IList<TSource> src, Func<TSource, TTarget> targetCreator, bool captureContext = false)
    {
        if (captureContext)
        {
            _synchronizationContext = SynchronizationContext.Current;
        }

        _src = src;
        _targetCreator = targetCreator;

        foreach (var sourceItem in _src)
        {
            // base.InsertItem is used so the initial wrappers are not written back into the
            // source.
            base.InsertItem(Items.Count, _targetCreator(sourceItem));
        }

        if (_src is INotifyCollectionChanged notifyingSource)
        {
            notifyingSource.CollectionChanged += ((_, e) =>
            {
                // When captureContext was false, or no context was current at construction, the
                // handler runs on the thread that raised the event.
                if (_synchronizationContext == null)
                {
                    InnerCollectionChanged(e);
                }
                else
                {
                    _synchronizationContext.Send(_ => InnerCollectionChanged(e), null);
                }
            });
        }
    }

    protected override void ClearItems()
    {
        _src.Clear();
        // A notifying source clears this collection through its Reset event, so clearing here as
        // well is skipped.
        if (_src is not INotifyCollectionChanged)
        {
            base.ClearItems();
        }
    }

    protected override void InsertItem(int index, TTarget item)
    {
        _src.Insert(index, item != null ? item.Inner : default!);

        if (_src is not INotifyCollectionChanged)
        {
            base.InsertItem(index, item);
        }
    }

    protected override void RemoveItem(int index)
    {
        var item = this[index];
        // The source item is removed by equality with the wrapper's inner value, not by index.
        _src.Remove(item != null ? item.Inner : default!);

        if (_src is not INotifyCollectionChanged)
        {
            base.RemoveItem(index);
        }
    }

    public IList<TSource> Source => _src;

    public void InsertRange(int index, IEnumerable<TSource> sources)
    {
        // Inserting each wrapper at the same index in reverse order keeps the original order: for
        // A,B at index 0, B is inserted and then A, giving A,B.
        foreach (var target in sources.Select(s => _targetCreator(s)).Reverse())
        {
            InsertItem(index, target);
        }
    }

    public void AddRange(IEnumerable<TSource> sources)
    {
        foreach (var target in sources.Select(s => _targetCreator(s)))
        {
            Add(target);
        }
    }

    public void AddRange(IEnumerable<TTarget> targets)
    {
        foreach (var item in targets)
        {
            Add(item);
        }
    }

    private void InnerCollectionChanged(NotifyCollectionChangedEventArgs e)
    {
        switch (e.Action)
        {
            case NotifyCollectionChangedAction.Add:
                // Only the first entry of NewItems is taken, and it is placed at NewStartingIndex.
                base.InsertItem(e.NewStartingIndex, _targetCreator((TSource)e.NewItems![0]!));
                break;
            case NotifyCollectionChangedAction.Remove:
                base.RemoveItem(e.OldStartingIndex);
                break;
            case NotifyCollectionChangedAction.Replace:
                base.SetItem(e.OldStartingIndex, _targetCreator((TSource)e.NewItems![0]!));
                break;
            case NotifyCollectionChangedAction.Move:
                base.MoveItem(e.OldStartingIndex, e.NewStartingIndex);
                break;
            case NotifyCollectionChangedAction.Reset:
                // Reset only empties this collection; the source is not read again.
                base.ClearItems();
                break;
            default:
                throw new ArgumentOutOfRangeException();
        }
    }
}
