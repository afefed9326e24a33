/*
 * Extension helpers over feature and hit lists. InsertReferencesAboveFeatureSelf reorders features
 * so that those referenced by formula-based auto features and by constructed features sit just
 * before the feature using them. It relies on InsertRangeEx to skip duplicates and recurses on the
 * references it inserts. createVectorPointsOutFromHits clones a parent into one point feature per
 * hit. areHitsCoplanar works with findFirstNotColinearPointIndex, and both measure distances
 * against Util.Delta.
 */
using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CalypsoConverter.Extensions
{
    public static class ListExtensions
    {
        /// <summary>
        /// Mutates features in place. A null or empty list on either side returns at once, which
        /// also ends the recursion when a pass collects nothing.
        /// </summary>
        public static void InsertReferencesAboveFeatureSelf(this List<Feature> features, List<Feature> featuresToBeSearched)
        {
            if (features is null || features.Count < 1 || featuresToBeSearched is null || featuresToBeSearched.Count < 1)
            {
                return;
            }

            // Gathers the references inserted in this pass and feeds them to the recursive call,
            // so their own references get placed too.
            List<Feature> autoFeaturesSelf = new List<Feature>();

            
            var autoRefFeatures = featuresToBeSearched.Where(f => f.Template.CreationMethod == CreationMethod.Auto && f.autoFeatureHasFormula()).ToList();
            if (autoRefFeatures != null && autoRefFeatures.Count > 0)
            {
                foreach (var autoRefFeat in autoRefFeatures)
                {
                    // IDs match case-insensitively. Example: features [A, B, C], where B has
                    // references [X, Y], gives index 1 and then [A, X, Y, B, C].
                    int indexOfThisAutoFeatureSelf = features.FindIndex(f => string.Compare(autoRefFeat.ID, f.ID, true) == 0);
                    if (indexOfThisAutoFeatureSelf >= 0)
                    {
                        //here inserting should be insert ahead not after
                        InsertRangeEx(features, indexOfThisAutoFeatureSelf, autoRefFeat.FeaturesUsedInFormulas);
                        InsertRangeEx(autoFeaturesSelf, 0, autoRefFeat.FeaturesUsedInFormulas);
                    }
                }
            }

            var constructFeaturesToBeSearched = featuresToBeSearched.Where(f => f.Template.CreationMethod == CreationMethod.Constructed).ToList();
            if (constructFeaturesToBeSearched != null && constructFeaturesToBeSearched.Count > 0)
            {
                foreach(var constructFeature in constructFeaturesToBeSearched)
                {
                    int indexOfThisConstFeatureSelf = features.FindIndex(f => string.Compare(constructFeature.ID, f.ID, true) == 0);
                    if (indexOfThisConstFeatureSelf >= 0)
                    {
                        //here inserting should be insert ahead not after
                        InsertRangeEx(features, indexOfThisConstFeatureSelf, constructFeature.ReferenceFeatures);
                        InsertRangeEx(autoFeaturesSelf, 0, constructFeature.ReferenceFeatures);
                    }

                }
            }

            // Recurses with the collected references as the search list, so a reference that is
            // itself an auto or constructed feature in features gets its own references inserted
            // above it.
            InsertReferencesAboveFeatureSelf(features, autoFeaturesSelf);

        }

        /// <summary>
        /// Inserts the items of list in order starting at index, skipping any already in tgtList
        /// per List.Contains. insertIndex only advances on an actual insert, so the kept items stay
        /// contiguous and ordered. Example: target [A, B], index 1, list [X, A, Y] gives [A, X, Y,
        /// B].
        /// </summary>
        public static void InsertRangeEx(this List<Feature> tgtList, int index, List<Feature> list)
        {
            int insertIndex = index;
            foreach (var autoRefFeat in list)
            {
                if (!tgtList.Contains(autoRefFeat))
                {
                    tgtList.Insert(insertIndex, autoRefFeat);
                    insertIndex++;
                }
            }
        }


        /// <summary>
        /// Returns null for null or empty hits. IDs are the prefix plus a running counter: prefix
        /// PNT, startIndex 1 and three hits give PNT1, PNT2, PNT3. parentFeature with its strategy,
        /// Geo and Template must be non-null.
        /// </summary>
        public static List<Feature> createVectorPointsOutFromHits(this List<Hit> hits, Feature parentFeature, string pointIDWithoutIndex, int startIndex = 1)
        {
            if (hits == null || hits.Count < 1)
            {
                return null;
            }

            List<Feature> newFeatures = new List<Feature>();

            int pointID = startIndex;
            foreach (var hit in hits)
            {
                var newFea = new Feature
                {
                    ID = pointIDWithoutIndex + pointID.ToString(),
                    FeatureType = FeatureType.Point,
                    strategy = new Strategy(parentFeature.strategy),
                };
                pointID++;
                newFea.Geo = new Geo(parentFeature.Geo);
                newFea.Geo.Center = new Point(hit.Center);
                newFea.Geo.vz = new Vector(hit.Vector);
                // The copied strategy holds all of the parent's hits, so they are replaced by a
                // copy of this single hit and the point count is set to 1.
                newFea.strategy.Hits.Clear();
                newFea.strategy.Hits.Add(new Hit(hit));
                newFea.strategy.NumberOfPoints = 1;
                newFea.Created = false;
                newFea.Template = new Template(parentFeature.Template);
                newFeatures.Add(newFea);
            }
            return newFeatures;
        }
        /// <summary>
        /// check if given hit-points are coplanar
        /// </summary>
        public static bool areHitsCoplanar(this List<Hit> hits)
        {
            // A null list counts as not coplanar; three or fewer hits always share a plane.
            if (hits is null) 
            {
                return false; 
            }
            if (hits.Count <= 3)
            {
                return true;
            }

            //sometimes the first points may be coincident, find the first point that is not coincident with first point
            int firstNonCoincidentIndex = -1;
            for (int i = 0; i < hits.Count; i++)
            {
                if (Math.Abs((hits[i] - hits[0]).Norm()) > Util.Delta)
                {
                    firstNonCoincidentIndex = i;
                    break;
                }
            }
            if (firstNonCoincidentIndex == -1)
            {
                // all hits are coincident with the first one
                return true;
            }

            int secondNonColinearIndex = findFirstNotColinearPointIndex(hits, firstNonCoincidentIndex);
            if (secondNonColinearIndex == -1)
            {
                //all points are colinear, they can be coplanar
                return true;
            }

            Vector v1 = hits[firstNonCoincidentIndex] - hits[0];
            v1.Normalize();
            // Normal of the plane through hits[0], the first non-coincident hit and the off-line
            // hit, normalised so the dot products below are distances.
            Vector cross = v1.cross(hits[secondNonColinearIndex] - hits[0]);
            cross.Normalize();

            // The reference point is the mean of hits[0], hits[1] and the off-line hit. Each hit's
            // distance from the plane through it, measured along the normal, must stay within
            // Util.Delta.
            Vector avgCenter = new Vector((hits[0].Center.X + hits[1].Center.X + hits[secondNonColinearIndex].Center.X) / 3,
                                          (hits[0].Center.Y + hits[1].Center.Y + hits[secondNonColinearIndex].Center.Y) / 3,
                                          (hits[0].Center.Z + hits[1].Center.Z + hits[secondNonColinearIndex].Center.Z) / 3);
            
            foreach (var hit in hits)
            {
                Vector BBC = new Vector(hit.Center.X - avgCenter.I, hit.Center.Y - avgCenter.J, hit.Center.Z - avgCenter.K);
                if (Math.Abs(BBC.dot(cross)) > Util.Delta)
                {
                    return false;
                }
            }
            return true;
        }
        //This is used as a helper function for areHitsCoplanar
        //This function checks if a plane could be made from hits
        private static int findFirstNotColinearPointIndex(this List<Hit> hits, int firstNonCoincidentIndex)
        {
            if (hits is null || hits.Count < 3)
            {
                return -1;
            }

            // tempV is the unit direction from hits[0] to the first non-coincident hit, anchored
            // at their midpoint. Subtracting a hit's projection on tempV from its offset leaves
            // its perpendicular distance to that line. Example: (0,0,0), (2,0,0), (1,1,0) give the
            // midpoint (1,0,0) and a third offset (0,1,0) at distance 1, so index 2 is returned
            // when 1 exceeds Util.Delta.
            Vector tempV = hits[firstNonCoincidentIndex] - hits[0];
            tempV.Normalize();

            Vector surfaceCenter = new Vector((hits[0].Center.X + hits[firstNonCoincidentIndex].Center.X) / 2,
                                              (hits[0].Center.Y + hits[firstNonCoincidentIndex].Center.Y) / 2,
                                              (hits[0].Center.Z + hits[firstNonCoincidentIndex].Center.Z) / 2);
            
            for (int i = 0; i < hits.Count; i++)
            {
                var BBC = new Vector(hits[i].Center.X - surfaceCenter.I, hits[i].Center.Y - surfaceCenter.J, hits[i].Center.Z - surfaceCenter.K);
                var B = tempV * BBC.dot(tempV);
                if ((BBC - B).Norm() > Util.Delta)
                {
                    return i;
                }
            }
            return -1;
        }

        
    }
}
