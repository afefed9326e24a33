using System;
using System.Collections.Generic;
using System.Linq;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using RoughnessClassLibrary;
using WAIToolkit.StandIn;
using Xunit;

namespace RoughnessClassLibrary.Tests
{
    /// <summary>The scan maths that turn a trace into heights, with the host's math tools.</summary>
    public class RoughnessMathTests
    {
        static IPoint Hit(double x, double y, double z) =>
            new HostContactPoint { MeasCentroid = new Point3(x, y, z), MeasVector = new Point3(0, 0, 1) };

        [Fact]
        public void TraceAlongATiltedLineGivesItsHeightsAtTheSpacing()
        {
            // A trace along (1, 1, 0) from (10, 20, 5), 0.5 um apart over 1 mm, heights 1 um * cos(2 pi s / 0.1 mm):
            // ten whole waves, so the best-fit line lies along the trace at height 5.
            var direction = new Point3(1, 1, 0);
            direction.Normalize();
            Func<double, double> height = s => 0.001 * Math.Cos(2 * Math.PI * s / 0.1);
            var hits = Enumerable.Range(0, 2001).Select(i => i * 0.0005)
                .Select(s => Hit(10 + s * direction.X, 20 + s * direction.Y, 5 + height(s))).ToList();

            var z = RoughnessMath.generateZValuesForEvaluation(new HostMathToolsManager(null), hits, new Point3(0, 0, 1), 0.8, 0.001, true);

            Assert.Equal(800, z.Count);
            for (int i = 0; i < z.Count; i++)
                Assert.Equal(height((i + 1) * 0.001), z[i], 1e-5);
        }

        [Fact]
        public void StepsBackAtTheEndsAreDroppedAndTheMiddleLtKept()
        {
            // Along X, 1 um apart over 10 mm, with a step back in the first and in the last 3 um.
            var xs = new List<double> { 0, 0.001, 0.0005, 0.002 };
            xs.AddRange(Enumerable.Range(3, 9995).Select(i => i * 0.001));
            xs.AddRange(new[] { 9.998, 9.9975, 9.999, 10.0 });
            var hits = xs.Select(x => Hit(x, 0, 0)).ToList();

            var kept = RoughnessMath.removeBackAndForthPointsOnTheEnds(new Point3(1, 0, 0), hits, false);
            Assert.DoesNotContain(kept, p => p.MeasCentroid.X == 0.0005 || p.MeasCentroid.X == 9.9975);
            Assert.Equal(hits.Count - 2, kept.Count);

            var range = RoughnessMath.getStartEndPointIndexInLt(8, kept);
            // One point beyond the 1 mm trimmed at each end.
            Assert.Equal(0.999, kept[range.Item1].MeasCentroid.X, 6);
            Assert.Equal(9.001, kept[range.Item2].MeasCentroid.X, 6);
            Assert.False(RoughnessMath.verifyPointCount(7000, (int)(8 / 0.001)).Item1);
            Assert.True(RoughnessMath.verifyScanLength(kept[range.Item1].MeasCentroid, kept[range.Item2].MeasCentroid, 8).Item1);
        }
    }
}
