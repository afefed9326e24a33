/*
 * Ascending is zero, so a default SortDescription sorts ascending.
 */
namespace Adapter.Service.Recent.Models.SortableCollectionComponent {
	public enum SortDirection {
		Ascending = 0,
		Descending = 1
	}
}
