/*
 * Tests for the converter's plan models, checking how plan text is parsed, how millimetre values
 * become inches, how rotation offsets become expression text, and how dimensions fill in derived
 * parameters and survive copying. Each test builds its models in memory and asserts on the objects
 * it built. The only shared state touched is the current thread's culture, which one test changes
 * and restores in a finally block.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading;
using CalypsoConverter.Extensions;
using CalypsoConverter.Models;
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Models.Features;
using Xunit;
using AxisType = CalypsoConverter.Models.Dimensions.AxisType;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Tests
{
    /// <summary>Plan values and dimension models as the conversion reads and rewrites them.</summary>
    public class PlanModelTests
    {
        /// <summary>
        /// Builds a cylinder with ID "Cyl" whose axis vector is (0, 0, k). The caliper test passes
        /// -1, so both of its features point along minus Z.
        /// </summary>
        private static Feature Cylinder(double k)
        {
            return new Feature { ID = "Cyl", FeatureType = FeatureType.Cylinder, Geo = new Geo { vz = new Vector(0, 0, k) } };
        }

        [Fact]
        public void PlanTextValuesAreReadAsWritten()
        {
            var xmlBestFit = new Models.Xml.BestFit
            {
                BestFitElements = new Models.Xml.BestFitElements { Elements = new List<Models.Xml.BestFitElement>() },
            };
            // The loop break condition is stored as text. Both the quoted form and the form with a
            // leading "x." must parse to the same 0.02.
            xmlBestFit.LoopBreakCondition = "\"0.02\"";
            Assert.Equal(0.02, xmlBestFit.ToBestFit().LoopBreakCondition);
            xmlBestFit.LoopBreakCondition = "x.0.02";
            Assert.Equal(0.02, xmlBestFit.ToBestFit().LoopBreakCondition);

            // The plan's type name "Raum-Punkt" must map to FeatureType.Point.
            Assert.Equal(FeatureType.Point, "Raum-Punkt".ToFeatureType());
        }

        [Fact]
        public void InchConversionKeepsDegreesAndExpressionsUsePoints()
        {
            // 12.7 mm divided by 25.4 gives the expected 0.5 inch. The 30 is an angle and must
            // come out unchanged.
            var trans = new Transformation { Type = TransformationType.RotateToDistance, RotateAboutAxis = CalypsoAxisType.PlusZ, RotationAngle = 30, Distance = 12.7 };
            // Conversion is called on the coordinate system, but the asserts read the same
            // Transformation object, so the list entry itself must be rewritten.
            new CoordinateSystem { Transformations = new List<Transformation> { trans } }.toUnitInch();
            Assert.Equal(30, trans.RotationAngle);
            Assert.Equal(0.5, trans.Distance);

            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            try
            {
                // de-DE writes decimals with a comma. The expected "0.5", "1.5" and "2.5"
                // therefore show the numbers are formatted independently of the current culture.
                Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
                // 0.5 is the distance already converted to inches above. "C1" is the name passed
                // in, and it appears before ".PR".
                Assert.Equal("ASIN(0.5/C1.PR)*180/3.1415926", trans.getRotateOffsetExpression("C1"));
                var line = new Transformation { Type = TransformationType.RotateToOriginLine, RotateAboutAxis = CalypsoAxisType.PlusZ, RotationX = 1.5, RotationY = 2.5 };
                // For an origin-line rotation, RotationX is divided by RotationY: 1.5/2.5 inside
                // ATAN.
                Assert.Equal("ATAN(1.5/2.5)*180/3.1415926", line.getRotateOffsetExpression());
            }
            finally
            {
                // Restores the caller's culture, even after a failed assert, so later tests on
                // this thread format numbers as before.
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void AngularityTolerancesAreConvertedToInchOnce()
        {
            var angularity = new Angularity { uppertol = 0.254, lowertol = -0.127 };

            // One call must divide each tolerance by 25.4 exactly once: 0.254 becomes 0.01 and
            // -0.127 becomes -0.005. Converting twice would give about 0.0004.
            angularity.toUnitInch();

            // Compared to 9 decimal places because the division is not exact in binary floating
            // point.
            Assert.Equal(0.01, angularity.uppertol.Value, 9);
            Assert.Equal(-0.005, angularity.lowertol.Value, 9);
        }

        [Fact]
        public void ProjectedAngleFromACircleGetsItsParameters()
        {
            var angle = new Angle
            {
                DimensionType = DimensionType.ProjectedAngle,
                RefFeature1 = new Feature { ID = "Circle1", FeatureType = FeatureType.Circle, Geo = new Geo { vz = new Vector(0, 0, 1) } },
                SpaceAxis = CalypsoAxisType.PlusX,
                SecondaryAxis = CalypsoAxisType.PlusY,
                PrimaryDatum = new DimensionDatum(),
            };

            // Updating a projected angle whose first feature is a circle must not throw. It must
            // also set the second reference to "XAXIS" for a PlusX space axis.
            Assert.Null(Record.Exception(() => angle.updateRelativeProperties()));
            Assert.Equal("XAXIS", angle.RefFeature2Id);
        }

        [Fact]
        public void CaliperDistanceOfCylindersAlongMinusZHasNoRadiusAdjustment()
        {
            var distance = new Distance
            {
                DimensionType = DimensionType.DistanceCaliper,
                AxisType = AxisType.Z,
                RefFeature1 = Cylinder(-1),
                RefFeature2 = Cylinder(-1),
                Ref1Between = DistanceBetweenTypes.Maximum,
            };

            // With both cylinder axes along minus Z and a Maximum caliper, the update must choose
            // NO_RADIUS.
            distance.updateRelativeProperties();

            Assert.Equal(DistanceRadiusTypeEnum.NO_RADIUS, distance.RadiusType);
        }

        [Fact]
        public void PatternAndLoopCopiesOfPositionAndProfileKeepTheirRowsAndZone()
        {
            var position = new Position
            {
                UseLegacy = true,
                ToleranceZoneShape = ToleranceZoneShape.Spherical,
                ToleranceZonePlane = new List<AxisType>(),
                BorePatternData = new BorePatternData { Features = new List<string> { "Hole1", "Hole2" } },
            };
            // A legacy, spherical position over a two-hole pattern. After the update, its output
            // rows are X, Y, Z and TP.
            position.updateRelativeProperties();

            var rows = new[] { "X", "Y", "Z", "TP" };
            // If Copy does not return a Position, the pattern yields null and the comparison
            // fails.
            Assert.Equal(rows, position.Copy() is Position copy ? copy.AxesOutput.Select(a => a.Name).ToArray() : null);
            // Each dependent dimension created for the pattern must carry the same four rows as
            // the original.
            foreach (Position clone in position.createDimensionDependencies(null).Cast<Position>())
            {
                Assert.Equal(rows, clone.AxesOutput.Select(a => a.Name).ToArray());
            }

            // A copied profile must keep its unequal tolerance zone and its 0.15 unequal value.
            var profile = (Profile)new Profile { ToleranceZone = ToleranceZoneType.Unequal, UnequalValue = 0.15, Tolerance = 0.2 }.Copy();
            Assert.Equal(ToleranceZoneType.Unequal, profile.ToleranceZone);
            Assert.Equal(0.15, profile.UnequalValue);
        }
    }
}
