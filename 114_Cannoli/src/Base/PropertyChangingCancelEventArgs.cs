using JetBrains.Annotations;
using v5 = Cannoli.v5_0.Base.Utilities;

namespace Cannoli.Base
{
	/// <summary>
	/// Used for notifying when a property is changing and if it needs to cancel the value has gone from OldValue->NewValue
	/// </summary>
	/// <typeparam name="T">main value type</typeparam>
	[UsedImplicitly(ImplicitUseTargetFlags.WithMembers)]
	public class PropertyChangingCancelEventArgs<T> : v5.PropertyChangingCancelEventArgs<T>
	{
		/// <summary>
		/// This type has no Obsolete mark. It passes the property name and both values unchanged to
		/// the newer base.
		/// </summary>
		public PropertyChangingCancelEventArgs(string i_PropertyName, T i_OriginalValue, T i_NewValue) :
			base(i_PropertyName, i_OriginalValue, i_NewValue)
		{
		}
	}

	/// <summary>
	/// This non-generic form carries only the property name, for changes where no values are passed
	/// along.
	/// </summary>
	[UsedImplicitly(ImplicitUseTargetFlags.WithMembers)]
	public class PropertyChangingCancelEventArgs : v5.PropertyChangingCancelEventArgs
	{
		public PropertyChangingCancelEventArgs(string i_PropertyName) : base(i_PropertyName)
		{
		}
	}
}
