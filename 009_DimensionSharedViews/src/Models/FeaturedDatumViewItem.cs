/*
 * List entry that pairs a datum with the features defining it and builds its display name from
 * both.
 */
namespace DimensionSharedViews.Models
{
    using Garrolor.Metrology.Controls;
    using System.Collections.Generic;
    using System.Linq;

    public class FeaturedDatumViewItem : ListItem
    {
        public DatumViewItem DatumViewItem { get; }
        public List<FeatureViewItem> Features { get; }

        public string DatumName { get; }

        public FeaturedDatumViewItem(string datumName, IEnumerable<FeatureViewItem> features, DatumViewItem datumViewItem)
        {
            this.DatumViewItem = datumViewItem;
            DatumName = datumName;
            Features = features.ToList();
            // The name is set only when the sequence is non-empty and its first item is non-null.
            // For datum A with features P1 and P2 it becomes "(A) (P1,P2)". The input is
            // enumerated several times, so a lazy sequence is evaluated again each time.
            if (features.Count() > 0 && features.First() != null)
            {
                Name = $"({datumName}) ({features.Skip(1).Aggregate(features.First().FeatureName, (current, item) => current + "," + item.FeatureName)})";
            }
        }
    }
}
