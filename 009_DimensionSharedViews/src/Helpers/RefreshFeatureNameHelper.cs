using System.Collections.Generic;
using System.Linq;

using DimensionSharedViews.Models;

using Garrolor.Metrology.Controls;

namespace DimensionSharedViews.Helpers
{
    /// <summary>
    /// Adds the name of the owning datum to a feature's display name, for example "Plane1 (A)".
    /// </summary>
    public static class RefreshFeatureNameHelper
    {
        /// <summary>
        /// Refresh Feature name
        /// </summary>
        /// <param name="i_FeatureViewItem">
        /// Feature whose name would be changed, if it is part of datum
        /// </param>
        /// <param name="inDefinedDatums">
        /// Datum reference items
        /// </param>
        private static void RefreshFeatureName(FeatureViewItem i_FeatureViewItem, IEnumerable<DatumViewItem> inDefinedDatums)
        {
            // When the name changes on a child feature, that child becomes unselectable; a root
            // feature keeps its current selectability.
            if (i_FeatureViewItem == null) return;

            string newName = GetFeatureDisplayName(i_FeatureViewItem, inDefinedDatums);
            // If the name is unchanged, IsSelectable is left as it is.
            if (i_FeatureViewItem.Name == newName)
            {
                return;
            }

            i_FeatureViewItem.Name = newName;

            if (i_FeatureViewItem.Parent != null)
            {
                i_FeatureViewItem.IsSelectable = false;
            }
        }

        /// <summary>
        /// Refersh Datum Feature Names
        /// </summary>
        /// <param name="inDatumViewItem">
        /// Datum object whose reference has to be changed
        /// </param>
        /// <param name="inDefinedDatums">
        /// Reference Datums
        /// </param>
        /// <param name="inFeatures">
        /// Target feature list
        /// </param>
        public static void RefershDatumFeatureName(this DatumViewItem inDatumViewItem, IEnumerable<DatumViewItem> inDefinedDatums, IEnumerable<ListItem> inFeatures)
        {
            // Common datums are skipped, so their features keep their current names.
            if (inDatumViewItem == null) return;
            if (inDatumViewItem.DatumType == DatumType.Common) return;

            // The list is built once, because GetFeatureDisplayName enumerates it again for every
            // feature.
            List<DatumViewItem> definedDatums = inDefinedDatums.ToList();

            // Only features that this datum references are renamed. Their children are renamed
            // too, but only one level down, and the cast throws if a child is not a
            // FeatureViewItem.
            foreach (FeatureViewItem feature in inFeatures.OfType<FeatureViewItem>().Where(i_Feat => inDatumViewItem.FeatureUniqueIDs.Contains(i_Feat.UniqueID)))
            {
                RefreshFeatureName(feature, definedDatums);
                if (feature.Children == null)
                {
                    continue;
                }

                foreach (ListItem child in feature.Children)
                {
                    RefreshFeatureName((FeatureViewItem)child, definedDatums);
                }
            }
        }

        /// <summary>
        /// Refresh datum feature names
        /// </summary>
        /// <param name="inDefinedDatums">
        /// Referenced datums of the Feature
        /// </param>
        /// <param name="inFeatures">
        /// Target features list
        /// </param>
        public static void RefershDatumFeatureName(IEnumerable<DatumViewItem> inDefinedDatums, IEnumerable<ListItem> inFeatures)
        {
            // Renames every feature against all defined datums, so features that no longer belong
            // to a datum go back to their base FeatureName.
            List<DatumViewItem> definedDatums = inDefinedDatums.ToList();
            foreach (FeatureViewItem feature in inFeatures.OfType<FeatureViewItem>())
            {
                RefreshFeatureName(feature, definedDatums);
                if (feature.Children == null)
                {
                    continue;
                }

                foreach (ListItem child in feature.Children)
                {
                    RefreshFeatureName((FeatureViewItem)child, definedDatums);
                }
            }
        }

        /// <summary>
        /// Get referenced datum name enclosed in "(" ")" and append as suffix to base feature name
        /// </summary>
        /// <param name="i_FeatureViewItem">
        /// Feature whose name has to be adjusted
        /// </param>
        /// <param name="inDefinedDatums">
        /// Referenced datum list
        /// </param>
        /// <returns>
        /// Name with empty referenced datum referenced datum names enclosed in "( )"
        /// </returns>
        private static string GetFeatureDisplayName(FeatureViewItem i_FeatureViewItem, IEnumerable<DatumViewItem> inDefinedDatums)
        {
            // If several non-Common datums contain the feature, the first one in the list supplies
            // the suffix.
            DatumViewItem datum = inDefinedDatums.FirstOrDefault(i_Datum => (i_Datum.DatumType != DatumType.Common && i_Datum.FeatureUniqueIDs.Contains(i_FeatureViewItem.UniqueID)));

            if (datum == null)
            {
                return i_FeatureViewItem.FeatureName;
            }

            return i_FeatureViewItem.FeatureName + " (" + datum.Name + ")";
        }
    }
}
