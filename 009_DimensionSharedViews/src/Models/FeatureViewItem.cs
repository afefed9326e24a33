/*
 * List entry for one feature, holding its display name, a numeric unique ID and a link back to its
 * containing list item.
 */
namespace DimensionSharedViews.Models
{
    using Garrolor.Metrology.Controls;

    public class FeatureViewItem : ListItem
    {
        public string FeatureName
        {
            get;
            set;
        }

        public ulong UniqueID
        {
            get;
            set;
        }

        public ListItem Parent
        {
            get;
            set;
        }
    }
}
