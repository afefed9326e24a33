/*
 * Writes settings from the helper library's wrappers into host commands and reads them back into
 * fresh wrappers, asserting that each value survives the trip. Most tests create a command through
 * NewCommand or a wrapper's CreateCommand and call toPcdmisCommand with the command by reference.
 * They then read it with fromPcdmisCommand, which must return true. Some tests instead inspect the
 * command's fields directly with GetText or GetTextEx, or rewrite a command after shrinking a list
 * to see removed entries dropped. Others check Clone and CompareTo, where 0 means equal and -1
 * different.
 */
using System.Collections.Generic;
using Xunit;
using PCDLRN;
using WAIToolkit.MathTools;
using PcdmisAutomationHelper.AdaptiveStrategies;
using PcdmisAutomationHelper.AutoFeatures.AutoPoints;
using PcdmisAutomationHelper.GeoTolCommands;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Vector = RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;

namespace RalraNor.Tests
{
    /// <summary>Settings written to a command and read back from it.</summary>
    public class CommandRoundTripTests
    {
        /// <summary>
        /// Adds a command of the given type to a program obtained from Host under one fixed name;
        /// the tests that use it write into that empty command.
        /// </summary>
        static Command NewCommand(OBTYPE type)
        {
            return Host.NewProgram("roundtrip.prg").Commands.Add(type, true);
        }

        [Fact]
        public void AFreeFormPlaneScanKeepsItsPrehitAndFileSettings()
        {
            Command cmd = NewCommand(OBTYPE.CONTACT_PLANE_FEATURE);
            // toPcdmisCommand takes the command by reference, so the local must be a variable. The
            // values are then read into a second, fresh wrapper, so nothing can come from the
            // writer's own state.
            new AdaptiveFreeFormPlaneScanStrategy { PrehitRetract = 2.5, ProbingPeriod = 0.3, ReadFileDuringExecute = true, ReadFileDuringExecuteFileName = "path.txt" }.toPcdmisCommand(ref cmd);

            var read = new AdaptiveFreeFormPlaneScanStrategy();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(2.5, read.PrehitRetract);
            Assert.Equal(0.3, read.ProbingPeriod);
            Assert.True(read.ReadFileDuringExecute);
            Assert.Equal("path.txt", read.ReadFileDuringExecuteFileName);
        }

        [Fact]
        public void APlaneCircleStrategyWithoutAPathReadsItsFilter()
        {
            Command cmd = NewCommand(OBTYPE.CONTACT_PLANE_FEATURE);
            // Writer and reader are built with the same constructor argument, false, so both work
            // with the same settings layout; 0.8 must come back unchanged.
            new AdaptivePlaneCircleScanStrategy(false) { FilterType = FilterTypeEnum.LowPass, WaveLength = 0.8 }.toPcdmisCommand(ref cmd);

            var read = new AdaptivePlaneCircleScanStrategy(false);
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(FilterTypeEnum.LowPass, read.FilterType);
            Assert.Equal(0.8, read.WaveLength);
        }

        /// <summary>
        /// One default-built instance of each of 21 AutoFeature kinds, fed to the theory below so
        /// every kind runs the same check.
        /// </summary>
        public static IEnumerable<object[]> PatternFeatures()
        {
            yield return new object[] { new AutoSurfacePointVision() };
            yield return new object[] { new AutoCircle() };
            yield return new object[] { new AutoCircleVision() };
            yield return new object[] { new AutoEllipse() };
            yield return new object[] { new AutoLine() };
            yield return new object[] { new AutoRotor() };
            yield return new object[] { new AutoAnglePoint() };
            yield return new object[] { new AutoBasicSlot() };
            yield return new object[] { new AutoCone() };
            yield return new object[] { new AutoCornerPoint() };
            yield return new object[] { new AutoCylinder() };
            yield return new object[] { new AutoEdgePoint() };
            yield return new object[] { new AutoHighPoint() };
            yield return new object[] { new AutoNotchSlot() };
            yield return new object[] { new AutoPlane() };
            yield return new object[] { new AutoPolygon() };
            yield return new object[] { new AutoRoundSlot() };
            yield return new object[] { new AutoSphere() };
            yield return new object[] { new AutoSquareSlot() };
            yield return new object[] { new AutoSurfacePoint() };
            yield return new object[] { new AutoVectorPoint() };
        }

        [Theory]
        [MemberData(nameof(PatternFeatures))]
        public void APatternComparisonLeavesTheFeatureWhereItWas(AutoFeature feature)
        {
            // The clone is the reference state. CompareWithPatternTo is called twice with the same
            // arguments and a null first argument, and CompareTo must still give 0, so neither
            // call may change the feature.
            object before = feature.Clone();
            feature.CompareWithPatternTo(null, 1, 2, 3);
            feature.CompareWithPatternTo(null, 1, 2, 3);
            Assert.Equal(0, feature.CompareTo(before));
        }

        [Fact]
        public void APerUnitFlatnessKeepsItsSquareAreaAndAnalysisOptions()
        {
            Command cmd = NewCommand(OBTYPE.ISO_TOLERANCE_COMMAND);
            var flatness = new GeoTolFlatness { StandardType = StandardType.ISO, ID = "FCF1", RefIDs = new List<string> { "PLN1" }, IsPerUnit = true, PerUnitShape = PerUnitShapeEnum.PerUnitShapeSquare };
            // The analysis option is a nested object, so it is set after the initializer; it must
            // survive together with the square per-unit shape.
            flatness.Segment1AnalysisOption.IsReportGraphic = true;
            flatness.toPcdmisCommand(ref cmd);

            var read = new GeoTolFlatness();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(PerUnitShapeEnum.PerUnitShapeSquare, read.PerUnitShape);
            Assert.True(read.Segment1AnalysisOption.IsReportGraphic);
        }

        [Fact]
        public void EachPositionSegmentKeepsItsOwnZoneSettings()
        {
            Command cmd = NewCommand(OBTYPE.ISO_TOLERANCE_COMMAND);
            var position = new GeoTolPosition { StandardType = StandardType.ISO, ID = "FCF2", RefIDs = new List<string> { "CIR1" } };
            position.Segments.Add(new GeoTolPositionSegment { FeatureMathType = FeatureFittingMathType.DEFAULT, OrientationVector = new Vector(1, 0, 0) });
            position.Segments.Add(new GeoTolPositionSegment { FeatureMathType = FeatureFittingMathType.BEST_FIT, OrientationVector = new Vector(0, 1, 0) });
            position.toPcdmisCommand(ref cmd);

            Assert.Equal("1", cmd.GetTextEx(ENUM_FIELD_TYPES.ANGVEC_I, 1, "SEG=1"));
            Assert.Equal("1", cmd.GetTextEx(ENUM_FIELD_TYPES.ANGVEC_J, 2, "SEG=2"));
            // DEFAULT and BEST_FIT were assigned to the two segments, so their math-type texts
            // must differ; equal texts would mean one segment's setting overwrote the other's.
            Assert.NotEqual(cmd.GetTextEx(ENUM_FIELD_TYPES.BF_MATH_TYPE, 1, "TOLZONEMATHTYPE"), cmd.GetTextEx(ENUM_FIELD_TYPES.BF_MATH_TYPE, 2, "TOLZONEMATHTYPE"));
        }

        /// <summary>
        /// One BestfitAlignFeature per id, in the order given.
        /// </summary>
        static List<BestfitAlignFeature> Features(params string[] ids)
        {
            var list = new List<BestfitAlignFeature>();
            foreach (string id in ids) list.Add(new BestfitAlignFeature { FeatureID = id });
            return list;
        }

        [Fact]
        public void ABestFitAlignmentRewrittenWithFewerFeaturesDropsTheRemovedOnes()
        {
            Command cmd = NewCommand(OBTYPE.BF3D_ALIGN);
            var align = new AlignByBestfit3D { FeatureList = Features("PNT1", "PNT2", "PNT3") };
            align.toPcdmisCommand(ref cmd);
            // The same command is written twice, first with three features and then with two, so
            // the rewrite has to clear what it no longer holds.
            align.FeatureList.RemoveAt(2);
            align.toPcdmisCommand(ref cmd);

            // REF_ID indexes here start at 1: after PNT3 is removed, index 2 still holds PNT2 and
            // index 3 reads empty.
            Assert.Equal("PNT2", cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2));
            Assert.Equal("", cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 3));
        }

        [Fact]
        public void AUserBestFitAlignmentRewrittenWithFewerFeaturesDropsTheRemovedOnes()
        {
            Command cmd = NewCommand(OBTYPE.BFUSER_ALIGN);
            var align = new AlignByBestfitUser { FeatureList = Features("PNT1", "PNT2", "PNT3") };
            align.toPcdmisCommand(ref cmd);
            align.FeatureList.RemoveAt(2);
            align.toPcdmisCommand(ref cmd);

            var read = new AlignByBestfitUser();
            read.fromPcdmisCommand(cmd);
            // Reading back gives two features, not three, so the third entry is gone; the return
            // of fromPcdmisCommand is not asserted here.
            Assert.Equal(2, read.FeatureList.Count);
        }

        [Fact]
        public void AnIterativeAlignmentKeepsItsMeasureAllFlagAndDropsRemovedFeatures()
        {
            Command cmd = NewCommand(OBTYPE.ITER_ALIGN);
            // false is set so the test cannot pass on a default. The level list is shortened
            // between two writes, as in the best-fit tests.
            var align = new AlignByIterate { MeasureAllFeatures = false };
            align.LevelFeatures.AddRange(new[] { "PNT1", "PNT2", "PNT3" });
            align.toPcdmisCommand(ref cmd);
            align.LevelFeatures.RemoveAt(2);
            align.toPcdmisCommand(ref cmd);

            var read = new AlignByIterate();
            read.fromPcdmisCommand(cmd);
            Assert.False(read.MeasureAllFeatures);
            // The level list must read back as exactly the first two ids, in order.
            Assert.Equal(new[] { "PNT1", "PNT2" }, read.LevelFeatures);
        }

        [Fact]
        public void AClonedVisionCircleWritesEveryTargetAndItsCleanFilterStrength()
        {
            var circle = new AutoCircleVision { ID = "CIR2", ActiveTargets = 3 };
            circle.RemeasFeatID.AddRange(new[] { "", "", "" });
            // Each per-target list gets one entry per active target, three in all.
            // CleanFilterStrength gets 10, 11 and 12 so that a shifted or repeated index would
            // show, and only target 1 uses AUTO surface mode.
            for (int t = 0; t < 3; t++)
            {
                circle.TargetFocus.Add(true); circle.SurfaceMode.Add(t == 1 ? SurfaceModeEnum.AUTO : SurfaceModeEnum.FULL);
                circle.SurfaceRange.Add(5); circle.SurfaceDuration.Add(7); circle.FindSurface.Add(false);
                circle.CleanFilter.Add(true); circle.CleanFilterStrength.Add(10 + t); circle.OutlierFilter.Add(false); circle.DistanceThreshold.Add(false);
                circle.StdDevThreshold.Add(2); circle.EdgeSelect.Add(0); circle.EdgeStreangth.Add(3); circle.EdgePolarity.Add(0);
                circle.RGBMixing_R.Add(1); circle.RGBMixing_G.Add(1); circle.RGBMixing_B.Add(1);
            }
            Command cmd = NewCommand(OBTYPE.VISION_CIRCLE_FEATURE);
            // A clone is written, not the original, so the clone must carry every per-target list.
            Assert.True(((AutoCircleVision)circle.Clone()).toPcdmisCommand(ref cmd));

            var read = new AutoCircleVision();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(new[] { 10, 11, 12 }, read.CleanFilterStrength);
            // Every target was written with range 5, yet the AUTO target at index 1 is expected to
            // read back as 0 while the FULL ones keep 5.
            Assert.Equal(new[] { 5, 0, 5 }, read.SurfaceRange);
            // Writing the read wrapper back into the same command must also succeed.
            Assert.True(read.toPcdmisCommand(ref cmd));
        }

        [Fact]
        public void AVisionCircleKeepsItsOutlierFilterApartFromItsDistanceThreshold()
        {
            var circle = new AutoCircleVision { ID = "CIR3", ActiveTargets = 1 };
            circle.RemeasFeatID.AddRange(new[] { "", "", "" });
            circle.TargetFocus.Add(true); circle.SurfaceMode.Add(SurfaceModeEnum.AUTO);
            circle.SurfaceRange.Add(0); circle.SurfaceDuration.Add(0); circle.FindSurface.Add(false);
            // OutlierFilter and DistanceThreshold get opposite values, so if one were stored in
            // the other's field the read-back would show it.
            circle.CleanFilter.Add(false); circle.CleanFilterStrength.Add(1); circle.OutlierFilter.Add(true); circle.DistanceThreshold.Add(false);
            circle.StdDevThreshold.Add(2); circle.EdgeSelect.Add(0); circle.EdgeStreangth.Add(3); circle.EdgePolarity.Add(0);
            circle.RGBMixing_R.Add(1); circle.RGBMixing_G.Add(1); circle.RGBMixing_B.Add(1);
            Command cmd = NewCommand(OBTYPE.VISION_CIRCLE_FEATURE);
            Assert.True(circle.toPcdmisCommand(ref cmd));

            var read = new AutoCircleVision();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(new[] { true }, read.OutlierFilter);
            Assert.Equal(new[] { false }, read.DistanceThreshold);
        }

        [Fact]
        public void AVisionLineKeepsItsOutlierFilterApartFromItsDistanceThreshold()
        {
            var line = new AutoVisionLine { ID = "LIN3", ActiveTargets = 1 };
            line.RemeasFeatID.AddRange(new[] { "", "", "" });
            line.TargetFocus.Add(true); line.SurfaceMode.Add(SurfaceModeEnum.AUTO);
            line.CleanFilter.Add(false); line.CleanFilterStrength.Add(1); line.OutlierFilter.Add(true); line.DistanceThreshold.Add(false);
            line.StdDevThreshold.Add(2); line.EdgeSelect.Add(0); line.EdgeStreangth.Add(3); line.EdgePolarity.Add(0);
            line.RGBMixing_R.Add(1); line.RGBMixing_G.Add(1); line.RGBMixing_B.Add(1);
            Command cmd = NewCommand(OBTYPE.VISION_LINE_FEATURE);
            Assert.True(line.toPcdmisCommand(ref cmd));

            var read = new AutoVisionLine();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(new[] { true }, read.OutlierFilter);
            Assert.Equal(new[] { false }, read.DistanceThreshold);
        }

        [Fact]
        public void AVisionLineComparedWithAnotherFeatureKindIsDifferent()
        {
            // Comparing features of different kinds yields -1.
            Assert.Equal(-1, new AutoVisionLine().CompareTo(new AutoCircle()));
        }

        [Fact]
        public void AnEditedPolygonVisionCloneLeavesTheSourceAsItWas()
        {
            var polygon = new AutoPolygonVision();
            polygon.Control.Add("AUTO");
            var copy = (AutoPolygonVision)polygon.Clone();
            // Adding to the copy's Control list must leave the source with only its one entry, so
            // the clone holds its own list.
            copy.Control.Add("MANUAL");
            Assert.Equal(new[] { "AUTO" }, polygon.Control);
        }

        [Fact]
        public void APolygonVisionCloneWritesItsCoverageOnceAndComparesEqualToItsSource()
        {
            var polygon = new AutoPolygonVision { ID = "POLY2", TargetType = "AUTOMATIC HIT TARGET", TargetCoverage = "50" };
            polygon.RemeasFeatID.AddRange(new[] { "", "", "" });
            var copy = (AutoPolygonVision)polygon.Clone();
            // A fresh clone compares equal to its source (0) before being written.
            Assert.Equal(0, polygon.CompareTo(copy));

            Command cmd = NewCommand(OBTYPE.VISION_POLYGON_FEATURE);
            Assert.True(copy.toPcdmisCommand(ref cmd));
            // The coverage "50" is written as "50%" at index 0, with the percent sign added one
            // time only.
            Assert.Equal("50%", cmd.GetText(ENUM_FIELD_TYPES.TARGET_COVERAGE, 0));
        }

        [Theory]
        [InlineData("50", "5")]
        [InlineData("50", "")]
        public void PolygonVisionsWithOtherCoverageCompareAsDifferentEitherWay(string coverage, string other)
        {
            var polygon = new AutoPolygonVision { TargetCoverage = coverage };
            var changed = (AutoPolygonVision)polygon.Clone();
            changed.TargetCoverage = other;
            // The comparison is checked in both directions. "50" against "5" differs by one
            // trailing character, and the second case pairs "50" with an empty coverage.
            Assert.Equal(-1, polygon.CompareTo(changed));
            Assert.Equal(-1, changed.CompareTo(polygon));
        }

        [Fact]
        public void AClonedFeatureWritesItsBasicHitsAndAReadCircleComparesEqual()
        {
            var line = new AutoLine { ID = "LIN1", BasicHitsNum = 2 };
            line.RemeasFeatID.AddRange(new[] { "", "", "" });
            line.BasicHitsType.AddRange(new[] { 0, 0 });
            line.BasicHits.Add(new BasicHit(1, 2, 3, 0, 0, 1, 1, 2, 3));
            line.BasicHits.Add(new BasicHit(4, 5, 6, 0, 0, 1, 4, 5, 6));
            Command cmd = NewCommand(OBTYPE.CONTACT_LINE_FEATURE);
            ((AutoLine)line.Clone()).toPcdmisCommand(ref cmd);
            // THEO_X index 2 holds 4, the second hit's first constructor argument, so the clone
            // kept both basic hits and hits are numbered from 1.
            Assert.Equal("4", cmd.GetText(ENUM_FIELD_TYPES.THEO_X, 2));

            var circle = new AutoCircle { ID = "CIR1", TheoDiam = 10 };
            circle.RemeasFeatID.AddRange(new[] { "", "", "" });
            var read = new AutoCircle();
            // A circle created in its own program with CreateCommand must read back equal (0) to
            // the circle it came from.
            Assert.True(read.fromPcdmisCommand(circle.CreateCommand(Host.NewProgram("circle.prg"))));
            Assert.Equal(0, read.CompareTo(circle));
        }

        [Fact]
        public void APolygonKeepsTheMeasuredXOfItsSampleHits()
        {
            var polygon = new AutoPolygon { ID = "POLY1", PermHits = 1 };
            polygon.RemeasFeatID.AddRange(new[] { "", "", "" });
            polygon.SampleHitsType.Add(0);
            polygon.SampleHits.Add(new BasicHit(1, 2, 3, 0, 0, 1, 7, 8, 9));
            Command cmd = polygon.CreateCommand(Host.NewProgram("polygon.prg"));

            var read = new AutoPolygon();
            Assert.True(read.fromPcdmisCommand(cmd));
            // The hit was built with 7 as its seventh argument, and 7 comes back as the measured
            // point's X.
            Assert.Equal(7, read.SampleHits[0].MeasHit.Point.X);
        }

        [Fact]
        public void AConeKeepsTheTypeOfEachSampleHit()
        {
            var cone = new AutoCone { ID = "CON1", PermHits = 2 };
            cone.RemeasFeatID.AddRange(new[] { "", "", "" });
            cone.SampleHitsType.AddRange(new[] { 0, 2 });
            cone.SampleHits.Add(new BasicHit());
            cone.SampleHits.Add(new BasicHit());
            Command cmd = cone.CreateCommand(Host.NewProgram("cone.prg"));

            var read = new AutoCone();
            Assert.True(read.fromPcdmisCommand(cmd));
            // Hit types 0 and 2 must come back per hit and in order.
            Assert.Equal(new[] { 0, 2 }, read.SampleHitsType);
        }

        [Fact]
        public void ANotchSlotKeepsItsIndent()
        {
            var notch = new AutoNotchSlot { ID = "SLT1", Indent = 2.5 };
            notch.RemeasFeatID.AddRange(new[] { "", "", "" });
            // Four basic hits, each typed 0, are supplied before the command is created; the test
            // checks only that Indent 2.5 survives.
            for (int h = 0; h < 4; h++) { notch.BasicHitsType.Add(0); notch.BasicHits.Add(new BasicHit()); }
            Command cmd = notch.CreateCommand(Host.NewProgram("notch.prg"));

            var read = new AutoNotchSlot();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(2.5, read.Indent);
        }

        [Fact]
        public void ARotorKeepsAFractionalPitchAndItsHitCount()
        {
            Command cmd = NewCommand(OBTYPE.CONTACT_CIRCLE_FEATURE);
            // Pitch 1.5 checks that the fractional part is kept; the rotor is written into a
            // contact circle command.
            var rotor = new AutoRotor { ID = "ROT1", Pitch = 1.5, HitsNum = 6 };
            rotor.RemeasFeatID.AddRange(new[] { "", "", "" });
            rotor.toPcdmisCommand(ref cmd);

            var read = new AutoRotor();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(1.5, read.Pitch);
            Assert.Equal(6, read.HitsNum);
        }

        [Fact]
        public void ASphereKeepsFractionalAngles()
        {
            // 12.5 and 80.25 check that neither angle is rounded to a whole number.
            var sphere = new AutoSphere { ID = "SPH1", StartAngle1 = 12.5, EndAngle2 = 80.25 };
            sphere.RemeasFeatID.AddRange(new[] { "", "", "" });
            for (int h = 0; h < 4; h++) { sphere.SampleHitsType.Add(0); sphere.SampleHits.Add(new BasicHit()); }
            Command cmd = sphere.CreateCommand(Host.NewProgram("sphere.prg"));

            var read = new AutoSphere();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(12.5, read.StartAngle1);
            Assert.Equal(80.25, read.EndAngle2);
        }

        [Fact]
        public void ABasicScanKeepsItsTheoreticalPoint()
        {
            var scan = new BasicScn { Theoretical = new Point(10, 20, 30) };
            Command cmd = scan.CreateCommand(Host.NewProgram("scan.prg"));

            var read = new BasicScn();
            // The return of fromPcdmisCommand is not asserted; only the Y of the theoretical
            // point, 20, is checked.
            read.fromPcdmisCommand(cmd);
            Assert.Equal(20, read.Theoretical.Y);
        }
    }
}
