/*
 * Old-namespace subclass of the newer typed change arguments; it passes the name, original and new
 * values to the base.
 */
using System.ComponentModel;

namespace Cannoli.v4_0.Base
{
    public class PropertyChangedEventArgs<T> : v5_0.Base.Utilities.PropertyChangedEventArgs<T>
    {
        public PropertyChangedEventArgs( string i_PropertyName, T i_OriginalValue, T i_NewValue ) : base(i_PropertyName, i_OriginalValue, i_NewValue)
        {
        }
    }
}
