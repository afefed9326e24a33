namespace CyteTix.Models.SortableCollectionComponent
{
    /// <summary>
    /// The direction of a Sortable collection
    /// </summary>
    public enum SortDirection
    {
        /// <summary>
        /// Lowest value first.
        /// </summary>
        Ascending,
        Descending
    }
}
