/*
 * Subclasses the v5_0 SafeObservableCollection<T> under Cannoli.Models with a parameterless
 * constructor and no other members.
 */
using System;

namespace Cannoli.Models
{
    [Obsolete("Use Cannoli.v5_0.Models.SafeObservableCollection<T> instead", false)]
    public class SafeObservableCollection<T> : Cannoli.v5_0.Models.SafeObservableCollection<T>
    {
        public SafeObservableCollection()
            : base()
        {
        }
    }
}
