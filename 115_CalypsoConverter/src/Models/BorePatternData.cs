/*
 * Holds a bore pattern's feature names, its feature info and three flags, and tests whether two
 * patterns carry the same features and the same feature info.
 */
using CalypsoConverter.Models.Dimensions;
using System;
using System.Collections.Generic;

namespace CalypsoConverter.Models
{
    public class BorePatternData
    {
        public List<string> Features { get; set; }
        public DimensionFeatureInfo FeatureInfo { get; set; }

        public bool Rotation { get; set; }
        public bool TranslationX { get; set; }
        public bool TranslationY { get; set; }

        /// <summary>
        /// False when either list is null or the counts differ. Names must match in the same order,
        /// ignoring case: [H1, h2] matches [h1, H2] but not [H2, H1]. FeatureInfo must be non-null
        /// once the names match.
        /// </summary>
        public bool hasSameFeaturesWith(BorePatternData data)
        {
            if (Features == null || data.Features == null ||
               Features.Count != data.Features.Count)
            {
                return false;
            }

            for (int i = 0; i < Features.Count; i++)
            {
                if (String.Compare(Features[i], data.Features[i], true) != 0)
                    return false;
            }

            return FeatureInfo.EqualsTo(data.FeatureInfo);
        }
    }
}
