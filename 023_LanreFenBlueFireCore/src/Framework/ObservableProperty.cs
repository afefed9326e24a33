/*
 * Holds a value with a dirty flag so a consumer can pick up changes. Set marks the value dirty
 * only when the new value differs under the default equality comparer, and GetIfDirtyAndReset
 * clears the flag once it has been read.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace LanreFen.BlueFire.Core.Framework;

public class ObservableProperty<T>
{
    private T _value;

    public ObservableProperty()
    {
        _value = default!;
    }

    public ObservableProperty(T value)
    {
        _value = value;
    }

    public bool IsDirty { get; private set; }

    public bool Set(T value)
    {
        if (EqualityComparer<T>.Default.Equals(_value, value))
        {
            return false;
        }

        _value = value;
        IsDirty = true;
        return true;
    }

    [MethodImpl(MethodImplOptions.AggressiveInlining)]
    public T Get()
    {
        return _value;
    }

    public bool GetIfDirtyAndReset(out T value)
    {
        // The current value is always handed out, even when the result is false.
        value = _value;

        if (!IsDirty)
        {
            return false;
        }

        IsDirty = false;
        return true;
    }
}
