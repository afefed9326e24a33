/*
 * Keeps the older namespace working by inheriting the v5_0 collection unchanged.
 */
namespace Cannoli
{
    [System.Obsolete("Use Cannoli.v5_0.Models.ObservableCollectionEx<T> instead", false)]
    public class ObservableCollectionEx<T> : v5_0.Models.ObservableCollectionEx<T>
    {
    }
}
