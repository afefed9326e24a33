using RalvoLio.Models;
using RalvoLio.Models.Features;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using Oreo.Hardware.Models;
using Oreo.Hardware.Models.PartProgram.Validation;
using Oreo.Schema.V1012.Extensions.Analysis;
using Oreo.Schema.V1012.Extensions.MetIL;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Probes;
using System;
using System.Collections.Generic;

namespace PcDmisDispatcher.Processors.Helpers
{
    public static class SharedUtilitiesHelper
    {
        /// <summary>
        /// Tolerance used for both point coincidence and distance from the fitted plane or line, in
        /// the same units as the point coordinates.
        /// </summary>
        public static double Delta = 0.001;
        /// <summary>
        /// Returns the instruction reference ids of every measure, manual measure and scan
        /// instruction whose Bucket equals one of the given buckets. Null metil, null buckets or an
        /// empty list give an empty list.
        /// </summary>
        public static List<string> GetMeasurePointIdsFromBuckets(List<string> buckets, SdcMetILRoutineEx metil)
        {
            if (metil == null)
            {
                return new List<string>();
            }


            if (buckets == null)
            {
                return new List<string>();
            }

            if (buckets.Count == 0)
            {
                return new List<string>();
            }

            var metilInstructionRefs = new List<string>();

            // Outer loop over buckets means ids come out grouped in bucket order, and an
            // instruction is listed once per matching bucket, so duplicate buckets give duplicate
            // ids.
            foreach (var bucket in buckets)
            {
                foreach (var instruction in metil.Instructions)
                {
                    if (instruction is SdcManualMeasurePoint manualMeasurePoint)
                    {
                        if (manualMeasurePoint.Bucket == bucket)
                        {
                            metilInstructionRefs.Add(instruction.MetILInstructionRef.AsString);
                        }
                    }
                    else if (instruction is SdcMeasurePoint measurePoint)
                    {
                        if (measurePoint.Bucket == bucket)
                        {
                            metilInstructionRefs.Add(instruction.MetILInstructionRef.AsString);
                        }
                    }
                    else if (instruction is SdcScanPoints scanPoints)
                    {
                        if (scanPoints.Bucket == bucket)
                        {
                            metilInstructionRefs.Add(instruction.MetILInstructionRef.AsString);
                        }
                    }
                }
            }

            return metilInstructionRefs;

        }

        /// <summary>
        /// Despite the parameter name, each entry in buckets is matched against an instruction
        /// reference id, not a Bucket value. A measure point adds one nominal point and a scan adds
        /// all of its nominal points in order. Null arguments are not guarded here.
        /// </summary>
        public static List<Point3> GetNominalPointList(List<string> buckets, SdcMetILRoutineEx metil)
        {
            var nominalSurfacePoints = new List<Point3>();
            foreach (var bucket in buckets)
            {
                foreach (var instruction in metil.Instructions)
                {
                    Point3 point = null;

                    if (instruction is SdcMeasurePoint measurePoint)
                    {
                        if (measurePoint.MetILInstructionRef.AsString == bucket)
                        {
                            point = CoreConverters.ToRalvoLioPoint3(measurePoint.NominalSurfacePoint.Location);
                            nominalSurfacePoints.Add(point);
                        }
                    }
                    else if (instruction is SdcScanPoints scanPoints)
                    {
                        if (scanPoints.MetILInstructionRef.AsString == bucket)
                        {
                            foreach (var nominalSurfacePoint in scanPoints.NominalSurfacePoints)
                            {
                                point = CoreConverters.ToRalvoLioPoint3(nominalSurfacePoint.Location);
                                nominalSurfacePoints.Add(point);
                            }
                        }
                    }
                }
            }

            return nominalSurfacePoints;
        }

        /// <summary>
        /// Checks if a routine has coplanar points. If no coplanar points then returns false otherwise returns true
        /// </summary>
        public static bool areHitsCoplanar(this List<Point3> hits)
        {
            var firstNonCoincidentIndex = -1;
            int secondNonCoincidentIndex;
            Vector3 normalVector;
            Vector centerPoint;

            if (hits == null)
            {
                return false;
            }

            if (hits.Count <= 3)
            {
                return true;
            }

            // Finds the first point more than Delta away from the first point; index 0 itself
            // never qualifies because its distance is zero.
            for (int ind = 0; ind < hits.Count; ind++)
            {
                var diffVector = (hits[ind] - hits[0]).Norm() ;

                if (Math.Abs(diffVector) > Delta)
                {
                    firstNonCoincidentIndex = ind;
                    break;
                }

            }

            // All points coincide with the first, which is treated as coplanar.
            if (firstNonCoincidentIndex == -1)
            {
                return true;
            }

            // The helper returns -1 when every point lies within Delta of the line through hits[0]
            // and the first distinct point; a collinear set is treated as coplanar.
            secondNonCoincidentIndex = findFirstNotColinearPointIndex(hits, firstNonCoincidentIndex);

            if (secondNonCoincidentIndex == -1)
            {
                return true;
            }

            var difVector1 = hits[firstNonCoincidentIndex] - hits[0];
            difVector1.Normalize();

            // The plane normal is the cross product of the two in-plane directions; both are
            // measured from hits[0].
            normalVector = difVector1.CrossProduct(hits[secondNonCoincidentIndex] - hits[0]);
            normalVector.Normalize();

            // The reference point averages hits[0], hits[1] and the non-collinear point. It lies
            // in that plane only when hits[1] is also in it, which holds if hits[1] is the
            // coincident or collinear point found above.
            centerPoint = new Vector((hits[0].X + hits[1].X + hits[secondNonCoincidentIndex].X) / 3,
                                     (hits[0].Y + hits[1].Y + hits[secondNonCoincidentIndex].Y) / 3,
                                     (hits[0].Z + hits[1].Z + hits[secondNonCoincidentIndex].Z) / 3);
            foreach (var h in hits)
            {
                var diffVector2 = new Vector3(h.X - centerPoint.I, h.Y - centerPoint.J, h.Z - centerPoint.K);

                // Signed distance of the point from the plane along the unit normal; any point
                // farther than Delta fails the test.
                var dotProductOfVector_Normal = diffVector2.DotProduct(normalVector);
                if (Math.Abs(dotProductOfVector_Normal) > Delta)
                    return false;
            }

            return true;

        }

        /// <summary>
        /// Returns the index of the first point farther than Delta from the line through hits[0]
        /// and hits[firstNonCoincidentIndex], or -1 if there is none.
        /// </summary>
        private static int findFirstNotColinearPointIndex(this List<Point3> hits, int firstNonCoincidentIndex)
        {
            if (hits == null || hits.Count < 3)
            {
                return -1;
            }

            var difVector = hits[firstNonCoincidentIndex] - hits[0];
            difVector.Normalize();
            var centerPoint = new Vector((hits[0].X + hits[firstNonCoincidentIndex].X) / 2,
                                         (hits[0].Y + hits[firstNonCoincidentIndex].Y) / 2,
                                         (hits[0].Z + hits[firstNonCoincidentIndex].Z) / 2);

            for (var ind = 0; ind < hits.Count; ind++)
            {
                var vectorPointToCenter = new Vector3(hits[ind].X - centerPoint.I, hits[ind].Y - centerPoint.J, hits[ind].Z - centerPoint.K);
                // Projection onto the line direction; subtracting it leaves the perpendicular
                // offset. For example, with a direction of (1,0,0) and an offset of (3,4,0), the
                // remainder is (0,4,0), with length 4.
                var tmp = difVector * vectorPointToCenter.DotProduct(difVector);
                var diff = (vectorPointToCenter - tmp).Norm();
                if (diff > Delta)
                {
                    return ind;
                }
            }

            return -1;
        }

        /// <summary>
        /// Defaults to Line scanning. A cylinder switches to Circle only when a tolerance matched
        /// from the bucket is circular runout, total runout or cylindricity. A sphere always gives
        /// Circle.
        /// </summary>
        public static BasicScnMethodTypeEnum GetFeatureTypeFromBucket(string bucket, SdcAnalysisDocument analysis)
        {
            var featureType = BasicScnMethodTypeEnum.Line;

            if (analysis == null)
            {
                return featureType;
            }

            if (!GetIdsFromBucket(bucket, out var id, out var tol))
            {
                return featureType;
            }

            // No break is used, so if several features share the id, the last match sets the
            // result.
            foreach (var pmiFeature in analysis.PmiShapeData.Features)
            {
                if (pmiFeature.Id == id)
                {
                    if (pmiFeature.Feature is Plane)
                    {
                        featureType = BasicScnMethodTypeEnum.Line;
                    }
                    else if (pmiFeature.Feature is Cylinder)
                    {
                        foreach (var tolerance in analysis.Tolerances)
                        {
                            if (tolerance.Id == tol)
                            {
                                if (tolerance is SdcASMEFeatureControlFrame sdcASMEFeatureControlFrame)
                                {
                                    if (sdcASMEFeatureControlFrame.Symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.CircularRunout ||
                                        sdcASMEFeatureControlFrame.Symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.TotalRunout ||
                                        sdcASMEFeatureControlFrame.Symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Cylindricity)
                                    {
                                        featureType = BasicScnMethodTypeEnum.Circle;
                                    }
                                }
                            }
                        }
                    }
                    else if (pmiFeature.Feature is Sphere)
                    {
                        featureType = BasicScnMethodTypeEnum.Circle;
                    }
                }
            }

            return featureType;
        }


        /// <summary>
        /// Expects a bucket of the form "&lt;tol&gt;.&lt;id&gt;.Scan…". Both ids must parse as
        /// unsigned integers; otherwise the method returns false with both outputs set to 0, or
        /// with id already parsed if only tol fails.
        /// </summary>
        public static bool GetIdsFromBucket(string bucket, out ulong id, out ulong tol)
        {
            id = 0;
            tol = 0;
            if (string.IsNullOrEmpty(bucket))
            {
                return false;
            }

            // The first occurrence of ".Scan" is used; the text after it is ignored.
            var index = bucket.IndexOf(".Scan");
            if (index < 0 || index >= bucket.Length)
            {
                return false;
            }

            var tmp = bucket.Substring(0, index);
            // The first dot splits the prefix, so the tolerance id comes before the feature id.
            index = tmp.IndexOf('.');
            if (index < 0 || index >= tmp.Length)
            {
                return false;
            }

            var tmp1 = tmp.Substring(0, index);
            var tmp2 = tmp.Substring(index + 1);

            if (!ulong.TryParse(tmp2, out id))
            {
                return false;
            }

            if (!ulong.TryParse(tmp1, out tol))
            {
                return false;
            }

            return true;
        }

    }
}
