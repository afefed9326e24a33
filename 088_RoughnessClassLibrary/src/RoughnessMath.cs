/*
 * Prepares scanned surface profiles for roughness evaluation. Scans are checked against expected
 * point counts and lengths with a 95% threshold. They are cut to an evaluation length trimmed
 * equally from both ends, and cleaned of end points that step backward against the scan direction.
 * generateZValuesForEvaluation fits a line through the points and transforms them along it. It can
 * resample them with a B-spline, then interpolates Z at fixed X steps, writing intermediate
 * results to files under the temp folder. All tolerances are shared public static fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.ToolkitCmd;
using CytaVik.Toolkit.PartProgram;
using PcdmisSettings;
using RoughnessClassLibrary.Models;

namespace RoughnessClassLibrary
{
    public class RoughnessMath
    {
        public static double ConvertFromInchToMm(double value) => value * 25.4;
        public static double ConvertFromMmToInch(double value) => value / 25.4;

        public static double ConvertFromDegToRad(double angle) => angle * Math.PI / 180;
        public static double ConvertFromRadToDeg(double angle) => angle * 180 / Math.PI;

        public static double DoublePrecision = 1e-6;

        /// <summary>
        /// Fraction of the expected count or length a scan must reach. Example: with 1000 expected
        /// points, 950 or more passes.
        /// </summary>
        public static double ValidationPercentage = 0.95;
        /// <summary>
        /// Width of the end zones searched for back-and-forth points; findValidPointIndices divides
        /// it by 25.4 when working in inches.
        /// </summary>
        public static double CheckingDistance = 0.003;

        /// <summary>
        /// Minimum dot product between a unit step and the line vector for the step to count as
        /// moving forward.
        /// </summary>
        public static double epsilon = 0.00001;

        /// <summary>
        /// Returns the pass flag together with the actual count so the caller can report it.
        /// </summary>
        public static Tuple<bool, int> verifyPointCount(int totalCount, int expectedCount)
        {
            var status = true;
            if (totalCount < expectedCount * ValidationPercentage) status = false;
            return Tuple.Create(status, totalCount);
        }
        /// <summary>
        /// Uses the straight distance between the two end points, not the path length along the
        /// scan.
        /// </summary>
        public static Tuple<bool, double> verifyScanLength(Point3 startPoint, Point3 endPoint, double expectedLength)
        {
            bool status = true;
            var totalDistance = endPoint.DistanceTo(startPoint);
            if (totalDistance < expectedLength * ValidationPercentage) status = false;

            return Tuple.Create(status, totalDistance);
        }

        public static Tuple<int, int> getStartEndPointIndexInLt(double lt, List<IPoint> inPoints)
        {
            var measuredPoints = inPoints.Select(x => x.MeasCentroid).ToList();
            return getStartEndPointIndexInLt(lt, measuredPoints);
        }
        /// <summary>
        /// Returns the index window that keeps lt, trimming (L − lt)/2 from each end by straight
        /// distance from the end points. Each side steps one point outward, so the kept span is at
        /// least lt. Example: points at x = 0..10 in steps of 1 with lt 6 give checkingLength 2 and
        /// indices 1 and 9. Scans shorter than lt return the whole range, and an empty list throws
        /// on the first index.
        /// </summary>
        public static Tuple<int, int> getStartEndPointIndexInLt(double lt, List<Point3> points)
        {
            var pointCount = points.Count;

            var actualScanLength = points[pointCount - 1].DistanceTo(points[0]);
            if (actualScanLength < lt)
            {
                return Tuple.Create(0, pointCount - 1);
            }
            
            var checkingLength = (actualScanLength - lt)/2;

            int i;

            for (i=1; i < pointCount; i++)
            {
                if (points[i].DistanceTo(points[0]) >= checkingLength) break;
            }
            var startIndex = i - 1;

            for (i = pointCount - 2; i > 0; i--)
            {
                if (points[i].DistanceTo(points[pointCount - 1]) >= checkingLength) break;
            }

            var lastIndex = i + 1;

            return Tuple.Create(startIndex, lastIndex);
        }

        /// <summary>
        /// Walks the start zone (points closer than checkingLength to the first point) and the end
        /// zone (points after the last index at least checkingLength from the final point). In each
        /// zone a point is kept only if the step from the last kept point moves forward along
        /// lineVector. Returns the kept zone indices, the first index past the start zone and the
        /// last index before the end zone.
        /// </summary>
        static Tuple<List<int>, int, int> findValidPointIndices(Point3 lineVector, List<Point3> measuredPoints, bool inInch)
        {
            // CheckingDistance is taken as millimetres here; 0.003 / 25.4 ≈ 0.000118 inch.
            var checkingLength = inInch ? CheckingDistance / 25.4 : CheckingDistance;

            var validIndices = new List<int>();

            var first = measuredPoints.First();
            var start = first;
            var end = measuredPoints.Last();

            int i;
            for (i = 0; i < measuredPoints.Count; i++)
            {
                var test = measuredPoints[i];
                if (measuredPoints[i].DistanceTo(first) >= checkingLength) break;

                var trialVector = test - start;

                // A repeated point has no direction, so it is kept without moving the anchor.
                if (trialVector.Norm() == 0)
                {
                    validIndices.Add(i);
                    continue;
                }

                trialVector.Normalize();
                // A step backward or sideways is dropped and the anchor stays, so later points are
                // measured from the last point that advanced.
                if (trialVector.Dot(lineVector) > epsilon)
                {
                    start = test;
                    validIndices.Add(i);
                }
            }

            int j;
            // If no point is far enough from the end, j stops at 0.
            for (j = measuredPoints.Count - 1; j > 0; j--)
            {
                if (measuredPoints[j].DistanceTo(end) >= checkingLength) break;
            }

            // Point j belongs to the middle range and serves as the anchor for the end zone, so
            // the end-zone check starts after it.
            var reverseIndex = j;
            end = measuredPoints[reverseIndex];
            reverseIndex++;

            // reverse order
            for (; reverseIndex < measuredPoints.Count; reverseIndex++)
            {
                var trialVector = measuredPoints[reverseIndex] - end;
                if (trialVector.Norm() == 0)
                {
                    validIndices.Add(reverseIndex);
                    continue;
                }

                trialVector.Normalize();
                if (trialVector.Dot(lineVector) > epsilon)
                {
                    end = measuredPoints[reverseIndex];
                    validIndices.Add(reverseIndex);
                }
            }

            return Tuple.Create(validIndices, i, j);
        }

        /// <summary>
        /// Uses the normalized first-to-last direction as the line and keeps the middle range
        /// whole. Kept start-zone indices are inserted in front in ascending order and kept
        /// end-zone indices are appended. Points and vectors stay paired index for index.
        /// </summary>
        public static Tuple<List<Point3>, List<Point3>> removeBackAndForthPointsOnTheEnds(List<VectorPoint> scanPoints, bool inInch)
        {
            var measuredPoints = new List<Point3>();
            var measuredVectors = new List<Point3>();

            foreach (var sp in scanPoints)
            {
                measuredPoints.Add(sp.getPoint());
                measuredVectors.Add(sp.getVector());
            }

            // Search for straight line between the first and the last
            var lineVector = measuredPoints.Last() - measuredPoints.First();
            lineVector.Normalize();

            var validPoints = new List<Point3>();
            var validVectors = new List<Point3>();

            var output = findValidPointIndices(lineVector, measuredPoints, inInch);

            var startInd = output.Item2;
            var endInd = output.Item3;

            validPoints.AddRange(measuredPoints.GetRange(startInd, endInd - startInd + 1));
            validVectors.AddRange(measuredVectors.GetRange(startInd, endInd - startInd + 1));

            int insertInd = 0;
            var validInds = output.Item1;
            
            foreach (var vi in validInds)
            {
                if (vi < startInd)
                {
                    validPoints.Insert(insertInd, measuredPoints[vi]);
                    validVectors.Insert(insertInd, measuredVectors[vi]);
                    insertInd++;
                }
                if (vi > endInd)
                {
                    validPoints.Add(measuredPoints[vi]);
                    validVectors.Add(measuredVectors[vi]);
                }
            }

            return Tuple.Create(validPoints, validVectors);
        }

        /// <summary>
        /// Same trimming for toolkit points, with the line vector supplied by the caller and not
        /// normalized here. Empty input returns an empty list.
        /// </summary>
        public static List<IPoint> removeBackAndForthPointsOnTheEnds(Point3 lineVector, List<IPoint> inPoints, bool inInch)
        {
            var validPoints = new List<IPoint>();

            if (inPoints.Count == 0) return validPoints;

            var measuredPoints = inPoints.Select(x => x.MeasCentroid).ToList();

            var output = findValidPointIndices(lineVector, measuredPoints, inInch);

            var startInd = output.Item2;
            var endInd = output.Item3;

            validPoints.AddRange(inPoints.GetRange(startInd, endInd - startInd + 1));

            int insertInd = 0;
            var validInds = output.Item1;

            foreach (var vi in validInds)
            {
                if (vi < startInd)
                {
                    validPoints.Insert(insertInd, inPoints[vi]);
                    insertInd++;
                }
                if (vi > endInd)
                {
                    validPoints.Add(inPoints[vi]);
                }
            }

            return validPoints;
        }


        // generateZValuesForEvaluation
        //  - PCDMIS API
        //  - calculating bestfit line and its rotation matrix
        //  - transform points and vectors along the axis
        //  - using PCDMIS Spline interpolation
        //  - produce Z value by a specific interval increment i.e.2micro-inch
        public static List<double> generateZValuesForEvaluation(IMathToolsManager mathTool, List<IPoint> inIPoints, Point3 initVector, double lt, double interval, bool useSpline)
        {
            // Splits each toolkit point into its measured centroid and vector, then forwards to
            // the Point3 overload.
            var inPoints = inIPoints.Select(x => x.MeasCentroid).ToList();
            var inVectors = inIPoints.Select(x => x.MeasVector).ToList();
            return generateZValuesForEvaluation(mathTool, inPoints, inVectors, initVector, lt, interval, useSpline);
        }
        public static List<double> generateZValuesForEvaluation(IMathToolsManager mathTool, List<Point3> inPoints, List<Point3> inVectors, Point3 initVector, double lt, double interval, bool useSpline)
        {
            // The cast gives null when mathTool is not the PCDMIS manager; getBestfitLine then
            // returns null and an empty list comes back.
            var pcdmisMathTool = mathTool as IPCDMISMathToolsManager;

            // Get BestfitLine
            var bestfitLine = getBestfitLine(pcdmisMathTool, inPoints, inVectors);
            if (bestfitLine == null) return new List<double>();

            // Get PMI transformed points and vectors
            var transFormedPoints = new List<Point3>(); ;
            var transFormedVectors = new List<Point3>();
            // A null initVector makes transformPointsAlongLine use the first measured vector as
            // the reference.
            transformPointsAlongLine(bestfitLine, initVector, inPoints, inVectors, ref transFormedPoints, ref transFormedVectors);
            // Each call overwrites the debug file in the RoughnessScan temp folder.
            writeResultFile("TransFormedResult.txt", transFormedPoints, transFormedVectors);

            // Get Splined points evenly distributed per density
            if (useSpline)
            {
                var splinedPoints = new List<Point3>();
                var splinedVectors = new List<Point3>();
                // A spline failure leaves the transformed points in use. The splined vectors are
                // only written to the file and are not used further.
                if (generateSplinedPointsByDensity(pcdmisMathTool, interval, transFormedPoints, transFormedVectors, ref splinedPoints, ref splinedVectors))
                {
                    transFormedPoints = splinedPoints;
                    writeResultFile("SplinedResult.txt", splinedPoints, splinedVectors);
                }
            }

            // Choosing data set
            var dataSlice = getInterpolatedPointsAlongXAxis(lt, interval, transFormedPoints);

            return dataSlice.Select(dataPoint => dataPoint.Z).ToList();
        }
        public static void transformPointsAlongLine(IBestfitLine bestfitLine, Point3 initVector, List<Point3> inPoints, List<Point3> inVectors, ref List<Point3> outPoints, ref List<Point3> outVectors)
        {
            // Points go through the Translate option and vectors through Rotate, so vectors are
            // not shifted by the frame origin. Results replace whatever the ref lists referenced.
            var trans = new Transform(initVector == null ? inVectors[0] : initVector, bestfitLine.MeasStartPoint, Transform.WorkPlanes.X);
            trans.Rotate(bestfitLine.MeasLineVector, Transform.WorkPlanes.X);

            var transFormedPoints = new List<Point3>();
            var transFormedVectors = new List<Point3>();
            inPoints.ForEach(inPoint => transFormedPoints.Add(trans.TransformPointForward(Transform.TransformOptions.Translate, inPoint)));
            inVectors.ForEach(inVector => transFormedVectors.Add(trans.TransformPointForward(Transform.TransformOptions.Rotate, inVector)));

            outPoints = transFormedPoints;
            outVectors = transFormedVectors;
        }

        public static bool generateSplinedPointsByDensity(IPCDMISMathToolsManager pcdmisMathTool, double interval, List<Point3> inPoints, List<Point3> inVectors, ref List<Point3> outPoints, ref List<Point3> outVectors)
        {
            var outSplinedPoints = new List<Point3>();
            var outSplinedVectors = new List<Point3>();

            // Null part program or settings count as metric. An inch interval is scaled by 25.4
            // before it is passed to the spline generator.
            var inch = pcdmisMathTool.PartProgramManager?.CurrentSettings?.Units == MEASUREMENT_UNITS.INCH ? true : false;
            var initialDistance = inch ? interval * 25.4 : interval;

            // y-direction will be re-generated base on X-distance
            int ret = pcdmisMathTool.GenerateBSplineAsPoints(BSPLINE_CURVETYPE.BSPLINE_OPEN, BSPLINE_CALCTYPE.BSPLINE_FUNCT_OF_X, BSPLINE_USEWEIGHTS.BSPLINE_DONT_USE_WEIGHTS, BSPLINE_SPACETYPE.BSPLINE_SPACE_2D, initialDistance, inPoints, inVectors, ref outSplinedPoints, ref outSplinedVectors);
            // Return 0 means success, and only then are the ref outputs replaced.
            if (ret == 0)
            {
                outPoints = outSplinedPoints;
                outVectors = outSplinedVectors;

                return true;
            }
            
            return false;
        }
        /// <summary>
        /// Samples at X = interval·k for k = 1..floor(lt/interval), so X = 0 itself is not sampled.
        /// Example: lt 4 and interval 0.5 give 8 samples, from 0.5 to 4.0. startIndex carries
        /// across calls so each search resumes at the last segment, which relies on inPoints being
        /// ordered by increasing X.
        /// </summary>
        public static List<Point3> getInterpolatedPointsAlongXAxis(double lt, double interval, List<Point3> inPoints)
        {
            var steps = (int)(lt / interval);
            
            var outPoints = new List<Point3>();
            var startIndex = 0;
            for (int i=1; i <=steps; i++)
            {
                var xVal = i * interval;
                var interPoint = interpolateLineAlongXAxis(inPoints, xVal, ref startIndex);
                // Stops at the first X the data cannot supply, so the list may be shorter than
                // steps.
                if (interPoint == null) break;

                outPoints.Add(interPoint);
            }

            return outPoints;
        }

        /// <summary>
        /// Returns null for null inputs, fewer than two points or vectors, or a fit that fails to
        /// initialize. Points pair with vectors up to the shorter list, each wrapped as a contact
        /// point with equal measured and nominal values. The first-to-last direction seeds the fit.
        /// </summary>
        static IBestfitLine getBestfitLine(IPCDMISMathToolsManager mathTool, List<Point3> inPoints, List<Point3> inVectors)
        {
            if (mathTool == null || inPoints == null || inVectors == null) return null;
            if (inPoints.Count <= 1 || inVectors.Count <= 1) return null;

            var inPts = new List<IPoint>();
            var count = inPoints.Count > inVectors.Count ? inVectors.Count : inPoints.Count;
            for (int i = 0; i < count; i++)
            {
                var pt = (IContactPoint)ToolkitFactory.GetInstance().CreateIPoint("CONTACT");
                pt.MeasBallCenter = inPoints[i];
                pt.MeasVector = inVectors[i];
                pt.TheoCentroid = inPoints[i];
                pt.TheoVector = inVectors[i];

                inPts.Add(pt);
            }

            var bestfitLine = mathTool.CreateBestfit(FEATTYPE.FEAT_LINE) as IBestfitLine;
            var guessLineVector = inPoints[inPoints.Count-1] - inPoints[0];
            guessLineVector.Normalize();
            if (bestfitLine!= null && bestfitLine.Initialize(inPts, MATHCALC.MATH_FREE, guessLineVector, Transform.WorkPlanes.X))
            {
                bestfitLine.DoMath();

                return bestfitLine;
            }

            return null;
        }

        /// <summary>
        /// Searches from startIndex for the segment whose X range holds xValue and interpolates all
        /// three coordinates linearly. Below the first searched point it returns that point, and at
        /// or past the last point it clamps to the last point. Example: (1, 0, 2) and (2, 0, 4) at
        /// xValue 1.25 give (1.25, 0, 2.5). An empty list returns null.
        /// </summary>
        static Point3 interpolateLineAlongXAxis(List<Point3> dataPoints, double xValue, ref int startIndex)
        {
            for (int i=startIndex; i< dataPoints.Count; i++)
            {
                var p1 = dataPoints[i];

                if (i==startIndex && xValue <= p1.X)
                {
                    return p1;
                }

                if (i == dataPoints.Count -1 && xValue >= p1.X)
                {
                    startIndex = i;
                    return p1;
                }

                if (i + 1 < dataPoints.Count && p1.X <= xValue && dataPoints[i + 1].X > xValue)
                {
                    startIndex = i;

                    var diff = (xValue - p1.X) / (dataPoints[i + 1].X - p1.X) * (dataPoints[i + 1] - p1);
                    var interPoint = p1 + diff;

                    return interPoint;
                }
            }

            return null;
        }

        /// <summary>
        /// Writes one comma-separated line per point with six decimals, adding the vector while
        /// vectors remain. The file lives in a RoughnessScan folder under the temp path and is
        /// overwritten on each call.
        /// </summary>
        static void writeResultFile(string fileName, List<Point3> inPoints, List<Point3> inVectors)
        {
            var folderName = Path.Combine(Path.GetTempPath(), "RoughnessScan");
            if (!Directory.Exists(folderName))
            {
                Directory.CreateDirectory(folderName);
            }

            using (StreamWriter writer = new StreamWriter(Path.Combine(folderName, fileName)))
            {
                for (int i = 0; i < inPoints.Count; i++)
                {
                    if (i < inVectors.Count)
                    {
                        writer.WriteLine($"{inPoints[i].X:f6}, {inPoints[i].Y:f6}, {inPoints[i].Z:f6}, {inVectors[i].X:f6}, {inVectors[i].Y:f6}, {inVectors[i].Z:f6}");
                    }
                    else
                    {
                        writer.WriteLine($"{inPoints[i].X:f6}, {inPoints[i].Y:f6}, {inPoints[i].Z:f6}");
                    }
                }
            }
        }
    }
}
