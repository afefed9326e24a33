/*
 * Extends the standard property-changed arguments with the value before and after the change, both
 * fixed at construction. Its Obsolete error flag turns every use into a compile error.
 */
using System;
using System.ComponentModel;
using JetBrains.Annotations;

namespace Cannoli.Base
{
	[UsedImplicitly(ImplicitUseTargetFlags.WithMembers)]
	[Obsolete("Use Cannoli.v5_0.Base.Utilities.PropertyChangedEventArgs<T> instead", true)]
	public class PropertyChangedEventArgs<T> : PropertyChangedEventArgs
	{
		public T PreviousValue { get; private set; }

		public T CurrentValue { get; private set; }

		public PropertyChangedEventArgs(string i_PropertyName, T i_PreviousValue, T i_CurrentValue) : base(i_PropertyName)
		{
			PreviousValue = i_PreviousValue;
			CurrentValue = i_CurrentValue;
		}
	}
}
