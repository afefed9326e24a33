/*
 * Extends the standard property change arguments with the value before and after the change, set
 * at construction and read-only afterward.
 */
using System.ComponentModel;

namespace Cannoli.v5_0.Base.Utilities
{
    public class PropertyChangedEventArgs<T> : PropertyChangedEventArgs
    {
        public T PreviousValue { get; }

        public T CurrentValue { get; }

        public PropertyChangedEventArgs( string i_PropertyName, T i_PreviousValue, T i_CurrentValue ) : base(i_PropertyName)
        {
            PreviousValue = i_PreviousValue;
            CurrentValue = i_CurrentValue;
        }
    }
}
