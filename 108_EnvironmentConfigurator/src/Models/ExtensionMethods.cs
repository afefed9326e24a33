/*
 * Both helpers copy the elements into a new collection. Later adds or removals on one collection
 * do not reach the other.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace EnvironmentConfigurator.Models
{
    public static class ExtensionMethods
    {
        public static ObservableCollection<T> ToObservableCollection<T>(this IEnumerable<T> col)
        {
            return new ObservableCollection<T>(col);
        }

        public static List<T> ToList<T>(this ObservableCollection<T> col)
        {
            return new List<T>(col);
        }
    }
}
