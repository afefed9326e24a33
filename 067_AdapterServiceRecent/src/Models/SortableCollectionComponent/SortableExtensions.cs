namespace Adapter.Service.Recent.Models.SortableCollectionComponent {
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Reflection;

	public static class SortableExtensions {
		/// <summary>
		///   Gets the property values of the indicated property name.
		/// </summary>
		/// <param name="i_PropertyName">The name of the property.</param>
		/// <param name="i_Obj">The parent object expected to have the property.</param>
		/// <returns>Returns the value of the property on the parent object.</returns>
		public static object GetPropValue(string i_PropertyName, object i_Obj) {
			// The name may be a dotted path such as "Owner.Name"; each segment is read from the
			// previous value.
			foreach (string propertyName in i_PropertyName.Split('.')) {
				if (i_Obj == null) {
					return null;
				}

				PropertyInfo property = i_Obj.GetType().GetProperty(propertyName);

				// A null value along the path, or a missing public property, yields null instead
				// of throwing.
				if (property == null) {
					return null;
				}

				i_Obj = property.GetValue(i_Obj, null);
			}

			return i_Obj;
		}

		/// <summary>
		///   Builds the filter for the sort expression.
		/// </summary>
		/// <typeparam name="TSource">The type.</typeparam>
		/// <param name="i_Source">The sources to use for the filter.</param>
		/// <param name="i_SortDescription">The sort from which to build the filter.</param>
		/// <returns>
		///   Returns a <see cref="IEnumerable{TSource}" /> object containing an instance of TSource if the sort applies and
		///   filters them.
		/// </returns>
		public static IEnumerable<TSource> BuildSorts<TSource>(this IEnumerable<TSource> i_Source,
		   SortDescription i_SortDescription) {
			IOrderedEnumerable<TSource> sorts = null;

			if (i_SortDescription == null) {
				Func<TSource, object> func = s => StringComparer.CurrentCultureIgnoreCase;
				return i_Source?.OrderBy(func).AsEnumerable();
			}

			// Ordering is deferred, so values are read by reflection only when the result is
			// enumerated, and non-null values must implement IComparable.
			Func<TSource, object> sortAttribute = i_Item => GetPropValue(i_SortDescription.PropertyName, i_Item);

			sorts = i_SortDescription.Direction == SortDirection.Ascending
									? i_Source.OrderBy(sortAttribute)
									: i_Source.OrderByDescending(sortAttribute);

			return sorts?.AsEnumerable() ?? i_Source;
		}
	}
}
