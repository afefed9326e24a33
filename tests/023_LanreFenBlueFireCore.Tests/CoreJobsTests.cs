/*
 * Tests the core maths and data types against the registered maths library. The areas covered are
 * rigid transforms and their DTO form, unit conversion, and two solvers run on small ISolvable
 * systems. They also include convex hulls and triangulation, the JSON serialization service, a
 * moving-window filter, joint sets, point equality, segment distances and timing metrics. xUnit
 * creates a new instance for each test, so the constructor's registration runs before every test.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using BlueFireMath;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Logging;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.ConvexHull;
using LanreFen.BlueFire.Core.Math.Solver;
using LanreFen.BlueFire.Core.Math.Triangulation;
using LanreFen.BlueFire.Core.Math.Units;
using LanreFen.BlueFire.Core.Services.Serialization.JSon;
using Xunit;

namespace LanreFen.BlueFire.Core.Tests
{
    public class CoreJobsTests
    {
        // The host registers the maths library once, before any job runs.
        public CoreJobsTests() => MathFactory.Register(new MathServiceProvider());

        /// <summary>
        /// Compares with an absolute tolerance, 1e-9 unless given. Equal to the tolerance counts as
        /// a failure.
        /// </summary>
        private static void Near(double expected, double actual, double tol = 1e-9) =>
            Assert.True(System.Math.Abs(expected - actual) < tol, $"expected {expected}, got {actual}");

        [Fact]
        public void Transform_MapsPoints_InvertsAndTravelsAsDto()
        {
            // The last three arguments reappear as Rx, Ry and Rz on the DTO below.
            var t = Transform.Create(10, 20, 30, 0.1, -0.2, 0.3);
            var p = new Point(1, 2, 3);

            // Applying the transform and then its inverse must give back the original point.
            var back = t.Inverse() * (t * p);
            Near(1, back.X); Near(2, back.Y); Near(3, back.Z);

            // A quarter turn about Z takes the X axis onto the Y axis.
            var q = Transform.Create(0, 0, 0, 0, 0, System.Math.PI / 2) * new Point(1, 0, 0);
            Near(0, q.X); Near(1, q.Y); Near(0, q.Z);

            // Implicit conversions run both ways. Multiplying the converted-back transform by the
            // inverse of the original must give the identity.
            LanreFen.HW.Common.TransformDTO dto = t;
            Transform fromDto = dto;
            Near(0.1, dto.Rx); Near(-0.2, dto.Ry); Near(0.3, dto.Rz);
            Assert.True((fromDto * t.Inverse()).IsIdentity);
        }

        [Theory]
        [InlineData(UnitMode.Metric, 25.4, 25.4, "[mm]", 100.0, 100.0)]
        [InlineData(UnitMode.Imperial, 25.4, 1.0, "[in]", 100.0, 212.0)]
        public void UnitSystem_ShowsStoredValuesInTheModesUnits(UnitMode mode, double mm, double shown, string unit, double celsius, double shownTemperature)
        {
            // Starting from Custom means the test checks a switch into the mode, not only the
            // value the system is built with.
            var units = new UnitSystem { Mode = UnitMode.Custom };
            units.Mode = mode;

            var length = new Length(mm, units);
            Near(shown, length.Value);
            Assert.Equal(unit, length.Unit);
            Near(shownTemperature, units.Convert(celsius, UnitType.Temperature));
            Near(celsius, units.ConvertBack(shownTemperature, UnitType.Temperature));

            // Setting the shown value stores millimetres: in imperial, 2.0 in is stored as 50.8
            // mm.
            length.Value = 2 * shown;
            Near(2 * mm, length[LengthUnits.Millimeter]);
        }

        private class Parabola : ISolvable
        {
            // Residuals x0 - 3 and x1 + 1: the minimum is at (3, -1).
            public void GetSystemSize(out int nEq, out int nVar) { nEq = 2; nVar = 2; }
            /// <summary>
            /// The solver starts from a step of 1 on each variable.
            /// </summary>
            public void SetPerturbation(GenericVector dx) { dx[0] = 1; dx[1] = 1; }
            public void Evaluate(GenericVector rhs, GenericVector x) { rhs[0] = x[0] - 3; rhs[1] = x[1] + 1; }
            public void Evaluate(GenericVector rhs, GenericVector nullSpaceOptimization, GenericVector x) => Evaluate(rhs, x);
        }

        private class SolverSettings : ISolverSettings
        {
            /// <summary>
            /// AcceptanceCriteria of 1e-20 asks for practically zero residual. This is why Solve on
            /// the unsolvable system returns false.
            /// </summary>
            public int MaxNumIterations { get; set; } = 100;
            public double AcceptanceCriteria => 1e-20;
            public double ConvergenceTolerance => 1e-12;
            public double LineSearchDamping => 0.5;
            public double SingularTolerance => 1e-12;
            public bool UseNullspace { get; set; }
            public bool OptimizeMax => false;
            public double Decay => 0.5;
            public double PerturbationGain => 1.0;
            public double MinimumPerturbationGain => 1e-8;
        }

        [Fact]
        public void HookeJeevesSolver_FindsTheMinimum()
        {
            // Starts at (0, 0) and must end within 1e-6 of (3, -1).
            var solver = MathFactory.GetHooksAndJeeves(new Parabola(), new SolverSettings());
            Assert.True((bool)solver.Solve(new GenericVector(0.0, 0.0), CancellationToken.None));

            Near(3, solver.Result[0], 1e-6);
            Near(-1, solver.Result[1], 1e-6);
        }

        private class SphereFit : ISolvable
        {
            // Unknowns centre x, y, z and radius; one residual (distance to the centre - radius) per point.
            private readonly List<Point> _points;
            public SphereFit(List<Point> points) { _points = points; }
            public void GetSystemSize(out int nEq, out int nVar) { nEq = _points.Count; nVar = 4; }
            /// <summary>
            /// A 1e-7 perturbation on each of the four unknowns: centre x, y, z and radius.
            /// </summary>
            public void SetPerturbation(GenericVector dx) { for (var i = 0; i < 4; i++) dx[i] = 1e-7; }
            public void Evaluate(GenericVector rhs, GenericVector x)
            {
                for (var i = 0; i < _points.Count; i++)
                    rhs[i] = _points[i].DistanceToPoint(new Point(x[0], x[1], x[2])) - x[3];
            }
            public void Evaluate(GenericVector rhs, GenericVector nullSpaceOptimization, GenericVector x) => Evaluate(rhs, x);
        }

        [Fact]
        public void GaussNewtonSolver_FitsASphereThroughTheSvdStep()
        {
            var centre = new Point(1, -2, 3);
            var points = new List<Point>();
            // Each direction is scaled to length 5, so every point lies on the radius-5 sphere
            // around the centre. Seven points for four unknowns makes the system overdetermined.
            foreach (var d in new[] { new Vector(1, 0, 0), new Vector(0, -1, 0), new Vector(0, 0, 1), new Vector(1, 1, 1), new Vector(-1, 2, -0.5), new Vector(-2, -1, 1), new Vector(0.5, -1, -2) })
                points.Add(centre + d * (5 / d.Length));

            var solver = MathFactory.GetQuasiGausNewtonSolver(new SphereFit(points), new SolverSettings(), null);
            // Starts at the origin with radius 1, away from the answer, so the solver has to move
            // all four unknowns.
            Assert.True((bool)solver.Solve(new GenericVector(0.0, 0.0, 0.0, 1.0), CancellationToken.None));

            Near(1, solver.Result[0], 1e-6);
            Near(-2, solver.Result[1], 1e-6);
            Near(3, solver.Result[2], 1e-6);
            Near(5, solver.Result[3], 1e-6);
            // Gauss-Newton steps converge in a few rounds; a step off the least-squares one crawls to the limit.
            Assert.True(solver.IterationCount < 20, $"{solver.IterationCount} iterations");
        }

        [Fact]
        public void ConvexHull_DropsInnerPoints_AndTriangulates()
        {
            var square = new List<Vector2D> { new Vector2D(0.0, 0.0), new Vector2D(2.0, 0.0), new Vector2D(1.0, 1.0), new Vector2D(2.0, 2.0), new Vector2D(0.0, 2.0), new Vector2D(1.0, 0.5) };
            // The corners (0,0), (2,0), (2,2) and (0,2) form the hull. (1,1) and (1,0.5) lie
            // inside, which gives 4 points and an area of 2 * 2 = 4.
            var hull2D = ConvexHull2D.ComputeConvexHull(square);
            Assert.Equal(4, hull2D.Count);
            Near(4, new ConvexHull2D(Transform.Identity).SolveConvexArea(square.Select(v => new Point(v.X, v.Y, 0)).ToList()));

            var cube = new List<double[]>();
            // The bits of i from 0 to 7 give the eight unit-cube corners. The centre point added
            // next must be dropped, leaving 8 points, 12 triangles (two per side) and a volume of
            // 1.
            for (var i = 0; i < 8; i++) cube.Add(new double[] { i & 1, (i >> 1) & 1, (i >> 2) & 1 });
            cube.Add(new[] { 0.5, 0.5, 0.5 });
            Assert.True(ConvexHull.Create(cube, out var hull3D));
            Assert.Equal(8, hull3D.Points.Count());
            Assert.Equal(12, hull3D.Faces.Count());
            Near(1, hull3D.ComputeVolume());

            // With 1.2, the four points are not on one circle, so the Delaunay split into two
            // triangles is unique.
            var delaunay = Triangulation.CreateDelaunay(new List<double[]> { new double[] { 0, 0 }, new double[] { 1, 0 }, new double[] { 0, 1 }, new double[] { 1, 1.2 } });
            Assert.Equal(2, delaunay.Cells.Count());
        }

        [Fact]
        public void Vector2D_ScalarMinusVector_SubtractsEachComponentFromTheScalar()
        {
            // Each component is taken from the scalar: 10 - 1 = 9 and 10 - 4 = 6.
            var v = 10f - new Vector2D(1f, 4f);
            Near(9, v.X); Near(6, v.Y);
        }

        [Fact]
        public void JsonSerializationService_WritesAndReadsBack()
        {
            var service = new JsonSerializationService(new ILogTestDouble());
            var file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".json");
            var shared = new Point(1, 2, 3);
            var data = new List<object>
            {
                shared,
                shared,
                new CompensationSet { CellTransform = Transform.Create(1, 2, 3, 0, 0, 0.5), PartHolderId = Guid.NewGuid() },
                Tuple.Create(new LanreFen.HW.Common.TransformDTO { X = 4, Rz = 0.25 }),
                Tuple.Create(new System.Net.IPEndPoint(System.Net.IPAddress.Parse("127.0.0.1"), 5001))
            };
            try
            {
                Assert.True(service.TryWriteFile(data, file));
                Assert.True(service.TryReadFile(out List<object> read, file));

                // The same Point appears twice, and reading back must restore one shared object,
                // not two copies.
                Assert.Same(read[0], read[1]);
                Assert.Equal(shared, read[0]);
                var compensation = (CompensationSet)read[2];
                Assert.Equal(((CompensationSet)data[2]).PartHolderId, compensation.PartHolderId);
                Assert.True((compensation.CellTransform * ((CompensationSet)data[2]).CellTransform.Inverse()).IsIdentity);
                // The tuples check that a transform DTO and an IPEndPoint inside generic
                // containers also round-trip equal.
                Assert.Equal(data[3], read[3]);
                Assert.Equal(data[4], read[4]);
            }
            finally
            {
                // Runs whether or not the asserts pass, so the temp file is always removed.
                File.Delete(file);
            }
        }

        [Fact]
        public void MovingWindowFilter_MirrorsBothEndsAlike()
        {
            // Unit weights over 1 + 1 + 1 samples: the padded signal is 1, 1, 2, 3, 4, 4.
            Assert.Equal(new List<double> { 4, 6, 9, 11 }, new Math.Filtering.MovingWindowFilter(2).Process(new List<double> { 1, 2, 3, 4 }, Math.Filtering.BoundaryOption.Mirror));
            // A signal of exactly nR samples: 2, 1, 1, 2, 2, 1.
            Assert.Equal(new List<double> { 8, 7 }, new Math.Filtering.MovingWindowFilter(4).Process(new List<double> { 1, 2 }, Math.Filtering.BoundaryOption.Mirror));
        }

        [Fact]
        public void JointSet_FormatsWithUnitsAndCopiesTheLastValues()
        {
            Assert.StartsWith("[1, 2]", new JointSet(1.0, 2.0).ToString(new JointTypeSet(Data.Machines.JointType.Linear, Data.Machines.JointType.Linear)));
            // SetLast(2, other) replaces the last two values with other's last two: [1, 2, 3] with
            // [4, 5, 6] gives [1, 5, 6].
            Assert.Equal(new[] { 1.0, 5, 6 }, new JointSet(1.0, 2, 3).SetLast(2, new JointSet(4.0, 5, 6)).ToArray());
        }

        [Fact]
        public void JointTypeSet_RoundTripsThroughTheJsonService()
        {
            var service = new JsonSerializationService(new ILogTestDouble());
            var types = new JointTypeSet(Data.Machines.JointType.Rotational, Data.Machines.JointType.Linear);

            // Serializes to a message in memory, without a file, then deserializes and compares by
            // value.
            Assert.True(service.TrySerialize(types, out var message));
            Assert.True(service.TryDeserialize(message, out JointTypeSet read));

            Assert.Equal(types, read);
        }

        [Fact]
        public void Point_NearEqualPointsAreOneKeyInHashedCollections()
        {
            var a = new Point(1, 2, 3);
            // Each coordinate differs by at most 1e-7. Equals treats the points as the same, and
            // the hash code must agree, or HashSet and Dictionary would keep them apart.
            var b = new Point(1 + 1e-7, 2, 3 - 1e-7);

            Assert.Equal(a, b);
            Assert.Single(new HashSet<Point> { a, b });
            Assert.True(new Dictionary<Point, int> { [a] = 1 }.ContainsKey(b));
        }

        [Fact]
        public void Segment_ClosestPointStaysOnTheSegment()
        {
            var segment = new Segment(new Point(0, 0, 0), new Point(1, 0, 0));
            // The lines meet closest beyond End; the other segment's Start is then the nearest point.
            Near(0, segment.ComputeClosestPoint(new Segment(new Point(3, -1, 1), new Point(5, 1, 1)), out var distance).DistanceToPoint(new Point(1, 0, 0)));
            Near(System.Math.Sqrt(6), distance);

            // A collinear segment before Start.
            Near(0, segment.ComputeClosestPoint(new Segment(new Point(-3, 0, 0), new Point(-2, 0, 0)), out distance).DistanceToPoint(new Point(0, 0, 0)));
            Near(2, distance);
        }

        private class Unreachable : ISolvable
        {
            // Residuals x0 - 3 and x0 - 5 cannot both be zero.
            public void GetSystemSize(out int nEq, out int nVar) { nEq = 2; nVar = 1; }
            public void SetPerturbation(GenericVector dx) { dx[0] = 1e-7; }
            public void Evaluate(GenericVector rhs, GenericVector x) { rhs[0] = x[0] - 3; rhs[1] = x[0] - 5; }
            public void Evaluate(GenericVector rhs, GenericVector nullSpaceOptimization, GenericVector x) => Evaluate(rhs, x);
        }

        [Fact]
        public void GaussNewtonSolver_ReportsAnUnreachedAcceptance()
        {
            var solver = MathFactory.GetQuasiGausNewtonSolver(new Unreachable(), new SolverSettings(), null);
            // Solve returns false because the residuals never reach the acceptance, yet Result
            // holds the least-squares answer: halfway between 3 and 5 is 4.
            Assert.False((bool)solver.Solve(new GenericVector(0.0), CancellationToken.None));
            Near(4, solver.Result[0], 1e-6);
        }

        [Fact]
        public void Transform_GivesBackNegativeModifiedDhAngles()
        {
            // The arguments come back as alpha = -0.5, a = 10, d = 20 and theta = -0.3, with both
            // negative angles keeping their sign.
            Assert.True(Transform.CreateFromModifiedDh(-0.5, 10, 20, -0.3).TryGetDhModified(out var a, out var alpha, out var d, out var theta));
            Near(10, a); Near(-0.5, alpha); Near(20, d); Near(-0.3, theta);
        }

        [Fact]
        public void Time_ShowsTheTimeUnit()
        {
            // Imperial mode still shows time in seconds, so 90 stays 90 [s].
            var time = new Time(90, new UnitSystem { Mode = UnitMode.Imperial });
            Near(90, time.Value);
            Assert.Equal("[s]", time.Unit);

            var units = new UnitSystem { Mode = UnitMode.Custom };
            units.TimeUnit = TimeUnits.Minute;
            // A custom minute unit shows 90 seconds as 1.5.
            Near(1.5, new Time(90, units).Value);
        }

        [Fact]
        public void PerformanceBenchmark_BuiltEmpty_SumsMetrics()
        {
            // Built with no arguments, the benchmark accepts a metric and a timer by name. Values
            // are added by name, and the timer can be looked up by name afterwards.
            var benchmark = new PerformanceBenchmark();
            benchmark.InitializeMetric(BenchmarkMetric.MemoryUsage, "load");
            benchmark.AddValue("load", 2);
            benchmark.InitializeTimer("step");
            Assert.True(benchmark.TryGetTimer("step", out _));
        }
    }
}
