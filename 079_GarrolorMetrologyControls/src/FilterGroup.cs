using System.Collections.ObjectModel;
using Garrolor.Metrology.Controls.Core;
using Garrolor.Metrology.Controls.Interfaces;

namespace Garrolor.Metrology.Controls
{
    /// <summary>
    /// A list of of filters that describe a group. Please use this for localization purposes.
    /// </summary>
    public class FilterGroup : NotifyPropertyObject, IFilterGroup
    {
        /// <summary>
        /// Title of the group as shown to the user; set it to the localized text.
        /// </summary>
        public string Title { get; set; }
        /// <summary>
        /// Left null until the consumer assigns a collection.
        /// </summary>
        public ObservableCollection<ListItem> Filters { get; set; }
    }
}
