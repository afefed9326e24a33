/*
 * Pairs a property name (dot-separated for nested properties) with a sort direction.
 */
namespace Adapter.Service.Recent.Models.SortableCollectionComponent {
	using System;

	[Serializable]
	public class SortDescription {
		public string PropertyName { get; set; }

		public SortDirection Direction { get; set; }
	}
}
