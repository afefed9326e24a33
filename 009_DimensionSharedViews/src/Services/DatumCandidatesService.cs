using System;
using System.Collections.ObjectModel;
using System.Linq;
using DimensionSharedViews.Models;

namespace DimensionSharedViews.Services
{
    public class DatumCandidatesService
    {
        #region singleton pattern

        private DatumCandidatesService() { }

        public static DatumCandidatesService Instance { get; } = new DatumCandidatesService();

        #endregion
        /// <summary>
        /// Replaceable provider for the tolerance standard; defaults to ASME.
        /// </summary>
        public Func<GeoTolStandardType> GetStandardType = () => GeoTolStandardType.ASME;
        /// <summary>
        /// Adds every frame datum to the A, B and C candidate lists, then recomputes which
        /// candidates are shown. A and B choices filter out the same name in later slots.
        /// </summary>
        public void PopulateDatumCandidates(FeatCtrlFrame inCtrlFrameEditorTolerancedSegments,
                                           FeatCtrlFrameSegment inFeatCtrlFrameSegment)
        {
            // Each tuple gives name, feature name, feature IDs and a numeric datum type; an
            // undefined type number falls back to Location.
            inCtrlFrameEditorTolerancedSegments.AllDatums.ForEach(i_D =>
            {

                AddItemIfNotConatain(inFeatCtrlFrameSegment.DatumA.Candidates, new DatumViewItem
                {
                    Name = i_D.Item1,
                    DisplayName = i_D.Item1,
                    FeatureName = i_D.Item2,
                    FeatureUniqueIDs = i_D.Item3,
                    DatumType = Enum.IsDefined(typeof(DatumType), i_D.Item4) ? (DatumType)i_D.Item4 : DatumType.Location,
                    IsMatched = true
                });

                AddItemIfNotConatain(inFeatCtrlFrameSegment.DatumB.Candidates, new DatumViewItem
                {
                    Name = i_D.Item1,
                    DisplayName = i_D.Item1,
                    FeatureName = i_D.Item2,
                    FeatureUniqueIDs = i_D.Item3,
                    DatumType = Enum.IsDefined(typeof(DatumType), i_D.Item4) ? (DatumType)i_D.Item4 : DatumType.Location,
                    IsMatched = true
                });
                AddItemIfNotConatain(inFeatCtrlFrameSegment.DatumC.Candidates, new DatumViewItem
                {
                    Name = i_D.Item1,
                    DisplayName = i_D.Item1,
                    FeatureName = i_D.Item2,
                    FeatureUniqueIDs = i_D.Item3,
                    DatumType = Enum.IsDefined(typeof(DatumType), i_D.Item4) ? (DatumType)i_D.Item4 : DatumType.Location,
                    IsMatched = true
                });

            });

            // Slot A shows the None item, every datum when the tolerance type list is empty,
            // otherwise only names on that list.
            foreach (DatumViewItem item in inFeatCtrlFrameSegment.DatumA.Candidates)
            {
                item.IsMatched = item == DatumViewItem.NoneDatum || // None Datum always match
                    (inCtrlFrameEditorTolerancedSegments.DatumsAsPerToleranceType.Count == 0 // If the datums list is empty then show all datums
                     || inCtrlFrameEditorTolerancedSegments.DatumsAsPerToleranceType // Datums from the datums list matched
                    .Select(d => d.Item1).Contains(item.Name));
            }

            // Slot B always shows the add or remove item; other items must pass the tolerance type
            // filter and not repeat the name chosen in A, unless A is empty or is itself the add
            // or remove item.
            foreach (DatumViewItem item in inFeatCtrlFrameSegment.DatumB.Candidates)
            {
                item.IsMatched = item.IsAddOrRemove() || // We need to show the +/- sign
                                 (inCtrlFrameEditorTolerancedSegments.DatumsAsPerToleranceType.Count == 0 // If the datums list is empty then show all datums
                                  || inCtrlFrameEditorTolerancedSegments.DatumsAsPerToleranceType // Datums from the datums list matched
                                .Select(d => d.Item1).Contains(item.Name)) && // Matching name is not selected in A
                                 (inFeatCtrlFrameSegment.DatumA.Datum == null || // If A is null or none then no need to compare with A
                                  inFeatCtrlFrameSegment.DatumA.Datum.IsAddOrRemove() // If it is have +/- sign no need to compare
                                  || item.Name != inFeatCtrlFrameSegment.DatumA.Datum.Name);
            }

            // Slot C applies the same rule as B against both the A and B choices, so a name picked
            // earlier is hidden here.
            foreach (DatumViewItem item in inFeatCtrlFrameSegment.DatumC.Candidates)
            {
                item.IsMatched = item.IsAddOrRemove() || // We need to show the +/- sign
                    (inCtrlFrameEditorTolerancedSegments.DatumsAsPerToleranceType.Count == 0 // If the datums list is empty then show all datums
                     || inCtrlFrameEditorTolerancedSegments.DatumsAsPerToleranceType // Datums from the datums list matched
                    .Select(d => d.Item1).Contains(item.Name)) && // Matching name is not selected in A
                    (inFeatCtrlFrameSegment.DatumA.Datum == null ||
                    inFeatCtrlFrameSegment.DatumA.Datum.IsAddOrRemove() ||
                    item.Name != inFeatCtrlFrameSegment.DatumA.Datum.Name) && // Matching name is not selected in B
                    (inFeatCtrlFrameSegment.DatumB.Datum == null || // If B is null or none then no need to compare with this
                    inFeatCtrlFrameSegment.DatumB.Datum.IsAddOrRemove() // If it is have +/- sign no need to compare
                    || item.Name != inFeatCtrlFrameSegment.DatumB.Datum.Name);
            }
        }

        /// <summary>
        /// Segments without a FeatCtrlFrameSegment are skipped.
        /// </summary>
        public void PopulateDatumCandidates(FeatCtrlFrame inCtrlFrameEditorTolerancedSegments)
        {
            foreach (var segment in inCtrlFrameEditorTolerancedSegments.Segments
                .Select(s => s.FeatCtrlFrameSegment).Where(s => s != null))
            {
                PopulateDatumCandidates(inCtrlFrameEditorTolerancedSegments, segment);
            }
        }

        /// <summary>
        /// Names are unique per list; a name already present is not added again. New items go just
        /// before the compound datum entry, so that entry and whatever follows it stay at the end.
        /// If the compound datum is absent, nothing is added.
        /// </summary>
        private void AddItemIfNotConatain(ObservableCollection<DatumViewItem> inCandidates, DatumViewItem inDatumToAdd)
        {
            if (inCandidates.FirstOrDefault(i_Item => i_Item.Name == inDatumToAdd.Name) == null)
            {
                var index = inCandidates.IndexOf(DatumViewItem.CompoundDatum);
                if (index != -1)
                {
                    inCandidates.Insert(index,inDatumToAdd);
                }
            }
        }
    }
}
