/*
 * Holds a group's name and its sort-in-group flag, both stored and read through the inherited Get
 * and Set helpers.
 */
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces.Commands;

namespace OptimizeWizard.Core
{
    public class Group : NotifyPropertyViewModel
    {
        public string Name
        {
            get { return Get<string>(); }
            set { Set<string>(value); }
        }
        public bool SortInGroup
        {
            get { return Get<bool>(); }
            set { Set<bool>(value); }
        }
    }
}
