/*
 * Describes one datum choice in a candidate list. Three shared static items stand for the none,
 * new and compound choices, and IsAddOrRemove and IsPredefined tell these apart from real datums
 * by comparing against those instances. CandidateName builds the label shown for a candidate from
 * Name, FeatureName and DatumType. DisplayName and IsMatched are stored through the inherited
 * Get/Set pair. The other properties, including Name, are plain fields or auto-properties.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System.Collections.Generic;
using System.Linq;

namespace DimensionSharedViews.Models
{
    public class DatumViewItem : NotifyPropertyViewModel
    {
        public DatumType DatumType { get; set; }
        private string name;

        /// <summary>
        /// The three sentinels are single shared instances, so any list that holds them holds the
        /// same objects, and setting IsMatched on one changes it everywhere it appears.
        /// </summary>
        public static DatumViewItem NoneDatum = new DatumViewItem
        {
            Name = "[x]" , IsMatched = true
        };

        public static DatumViewItem NewDatum = new DatumViewItem
        {
            Name = "[+]" , IsMatched = true
        };

        public static DatumViewItem CompoundDatum = new DatumViewItem
        {
            Name = "[-]" , IsMatched = false
        };

        public string Name
        {
            get
            {
                return name;
            }
            set
            {
                name = value;
            }
        }

        public string FeatureName { get; set; }
        public string CandidateName
        {
            get
            {
                // Sentinels and Common datums show just their Name; any other datum also shows its
                // feature, for example Name "A" with FeatureName "PLN1" gives "A (PLN1)".
                if (!IsPredefined() && DatumType != DatumType.Common)
                {
                    return Name + " (" + FeatureName + ")";
                }
                else
                {
                    return Name;
                }
            }
        }
        public string DisplayName
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }
        public List<ulong> FeatureUniqueIDs { get; set; } = new List<ulong>();

        public object UniqueID { get; set; }

        public List<ulong> GetFeatureUniqueIDs()
        {
            // Returns a fresh list, so callers can change the result without touching
            // FeatureUniqueIDs.
            return FeatureUniqueIDs.OfType<ulong>().ToList();
        }

        public bool IsMatched
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public int Group { get; set; }

        /// <summary>
        /// Returns if the datum is for adding or removing as an action
        /// </summary>
        public bool IsAddOrRemove()
        {
            // Unlike IsPredefined, this leaves out CompoundDatum.
            return this == NoneDatum || this == NewDatum;
        }

        /// <summary>
        /// Returns if the datum is predefined
        /// </summary>
        public bool IsPredefined()
        {
            return this == NoneDatum || this == NewDatum || this == CompoundDatum;
        }
    }
}
