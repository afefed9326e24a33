namespace Adapter.Service.Recent.Models {
	using System;
	using System.Collections.Generic;
	using System.Linq.Expressions;
	using System.Runtime.CompilerServices;
	using Cannoli.v5_0.Base.ViewModels.Raw;

	/// <summary>
	/// Keeps property values in a dictionary keyed by property name instead of in backing fields.
	/// </summary>
	public class SuperSimpleModelBase : NotifyPropertyObject {
		#region Variables: Private

		/// <summary>
		///   The container of property values.
		/// </summary>
		private Dictionary<string, object> _container;

		#endregion Variables: Private
		#region Properties

		/// <summary>
		///   Gets the dictionary container of property values.
		/// </summary>
		private Dictionary<string, object> Container => _container ?? (_container = new Dictionary<string, object>());

		#endregion Properties
		#region Methods: Protected

		/// <summary>
		/// A name never set, or a null name, returns default(T); a stored value of another type
		/// throws InvalidCastException.
		/// </summary>
		protected T Get<T>([CallerMemberName] string i_ParamName = null) {
			return i_ParamName != null && Container.ContainsKey(i_ParamName) ? (T)Container[i_ParamName] : default(T);
		}

		protected T Get<T>(Expression<Func<T>> i_Expression) {
			return Get<T>(PropertyName(i_Expression));
		}

		/// <summary>
		/// CallerMemberName supplies the calling property's name, so Set(value) inside a setter
		/// stores under that property.
		/// </summary>
		protected bool Set<T>(T i_Value, bool i_RaisePropChanged = true, [CallerMemberName] string i_PropName = null) {
			return Set(i_PropName, i_Value, i_RaisePropChanged);
		}

		/// <summary>
		///   Sets the specified parameter to a specified value.
		/// </summary>
		/// <typeparam name="T">A type.</typeparam>
		/// <param name="i_ParamName">The name of the param to set.</param>
		/// <param name="i_Value">The value to set on the parameter.</param>
		/// <returns>Returns true if the value is new.</returns>
		protected virtual bool Set<T>(string i_ParamName, T i_Value, bool i_RaisePropertyChanged) {
			// A null name throws ArgumentNullException here, so a null expression given to the
			// expression overload fails at this point.
			if (Container.ContainsKey(i_ParamName)) {
				object currentValue = Container[i_ParamName];

				// Equal values, including both null, store nothing and raise no event. Storing 5
				// twice returns true, then false.
				if (currentValue == null && i_Value == null || currentValue != null && currentValue.Equals(i_Value)) {
					return false;
				}

				Container[i_ParamName] = i_Value;
			} else {
				// A first assignment always counts as a change, even for null or default values.
				Container.Add(i_ParamName, i_Value);
			}

			// The event is raised only after the value is stored, so handlers reading the property
			// see the new value.
			if (i_RaisePropertyChanged) {
				RaisePropertyChanged(i_ParamName);
			}

			return true;
		}

		/// <summary>
		///   Retrieve the property expression and extract the name from the last property.
		///   Set the value on the last property.
		/// </summary>
		/// <typeparam name="T">A type.</typeparam>
		/// <param name="i_Expression">The indicated expression of the source of the sub property.</param>
		/// <param name="i_Value">The value to set.</param>
		/// <param name="i_RaisePropChanged">Should it raise property changed?</param>
		/// <returns>Returns true if the setting of the value was successful.</returns>
		protected bool Set<T>(Expression<Func<T>> i_Expression, T i_Value, bool i_RaisePropChanged = true) {
			return Set(PropertyName(i_Expression), i_Value, i_RaisePropChanged);
		}

		#endregion Methods: Protected
		#region Methods: Protected Static

		/// <summary>
		///   Verify the expression is not null then extract the name.
		/// </summary>
		/// <typeparam name="T">A type.</typeparam>
		/// <param name="i_Expression">The indicated expression of the source of the sub property.</param>
		/// <returns>Returns the name of the property, or null if the expression is null.</returns>
		protected static string PropertyName<T>(Expression<Func<T>> i_Expression) {
			if (i_Expression == null) {
				return null;
			}

			// Only a direct member access such as () => Name is accepted; any other body throws.
			if (!(i_Expression.Body is MemberExpression memberExpression)) {
				throw new ArgumentException(@"expression must be a property expression");
			}

			return memberExpression.Member.Name;
		}

		#endregion Methods: Protected Static
	}
}
