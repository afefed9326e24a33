// The probe of a MetIL routine as the import follows it (ActiveProbe: ProbesAndTipsDispatcher, MetilProcessor), and
// the rotation maths of a wrist position that SetActiveTip's TipChangeMath names (Transform); missing from the files
// shipped, written from their callers.
using System;
using System.Globalization;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Probes;

namespace PcDmisDispatcher.Processors
{
    /// <summary>The probe the routine has loaded and the tip it has last selected.</summary>
    public class ActiveProbe
    {
        public ActiveProbe(string guid, string name)
        {
            Guid = guid;
            Name = name;
        }

        public string Guid { get; }
        public string Name { get; }

        /// <summary>The tip selected last (null before the first).</summary>
        public SetActiveTip ActiveTip { get; set; }

        /// <summary>Whether the active tip is the tool end's (its ID is the tool end index).</summary>
        public bool DoesTipAlreadyExist(uint toolEndIndex)
        {
            return ActiveTip != null && ActiveTip.ID == toolEndIndex.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>Whether the active tip is the move's tool end at the move's A, B and C joint positions.</summary>
        public bool DoesTipAlreadyExist(SdcMoveAbsolute move)
        {
            if (!DoesTipAlreadyExist(move.ToolEndIndex)) return false;
            var joints = move.SpecifiedJointPositions;
            if (joints == null) return true;
            return ActiveTip.CompareAngles(joints.GetValueFromKey("A"), joints.GetValueFromKey("B"), joints.GetValueFromKey("C"));
        }
    }
}

namespace PcDmisDispatcher.Probes
{
    /// <summary>
    /// A rotation (3x3, _ROT): about an axis, as a frame given by its axes, combined, transposed, applied to vectors.
    /// A frame's rows are its X, Y and Z axes, so applying it (aaforw) gives a vector's coordinates in the frame.
    /// </summary>
    public class Transform
    {
        public double[,] _ROT = { { 1, 0, 0 }, { 0, 1, 0 }, { 0, 0, 1 } };

        public Transform()
        {
        }

        /// <summary>A frame whose Z axis is zAxis (X any direction square to it); the origin is not used by the rotation.</summary>
        public Transform(double[] zAxis, double[] origin)
        {
            double[] z = Normalize(zAxis);
            double[] helper = Math.Abs(z[0]) < 0.9 ? new double[] { 1, 0, 0 } : new double[] { 0, 1, 0 };
            double[] y = Normalize(Cross(z, helper));
            double[] x = Cross(y, z);
            SetRows(x, y, z);
        }

        public static double DegToRad(double degrees)
        {
            return degrees * Math.PI / 180.0;
        }

        public static double RadToDeg(double radians)
        {
            return radians * 180.0 / Math.PI;
        }

        /// <summary>The angle of (x, y) from atan2; with positiveOnly false it lies in -pi..pi, else in 0..2pi.</summary>
        public static double atan3(double y, double x, bool positiveOnly)
        {
            double a = Math.Atan2(y, x);
            return positiveOnly && a < 0 ? a + 2 * Math.PI : a;
        }

        /// <summary>The rotation by angle (radians) about axis (right hand rule).</summary>
        public void EvaluateRotAroundAxis(double[] axis, double angle)
        {
            double[] u = Normalize(axis);
            double c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c;
            _ROT = new double[,]
            {
                { t * u[0] * u[0] + c, t * u[0] * u[1] - s * u[2], t * u[0] * u[2] + s * u[1] },
                { t * u[0] * u[1] + s * u[2], t * u[1] * u[1] + c, t * u[1] * u[2] - s * u[0] },
                { t * u[0] * u[2] - s * u[1], t * u[1] * u[2] + s * u[0], t * u[2] * u[2] + c },
            };
        }

        /// <summary>The frame whose Z axis is zAxis and whose X axis is xAxis made square to it.</summary>
        public void Evaluate(double[] zAxis, double[] xAxis)
        {
            double[] z = Normalize(zAxis);
            double[] y = Normalize(Cross(z, xAxis));
            double[] x = Cross(y, z);
            SetRows(x, y, z);
        }

        public static Transform Multiply(Transform left, Transform right)
        {
            return left.Multiply(right);
        }

        public Transform Multiply(Transform right)
        {
            var r = new Transform();
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    r._ROT[i, j] = _ROT[i, 0] * right._ROT[0, j] + _ROT[i, 1] * right._ROT[1, j] + _ROT[i, 2] * right._ROT[2, j];
            return r;
        }

        /// <summary>The transpose (for a rotation, its inverse).</summary>
        public static Transform Trn(Transform t)
        {
            var r = new Transform();
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    r._ROT[i, j] = t._ROT[j, i];
            return r;
        }

        public double[] MultiplyVect(double[] v)
        {
            var r = new double[3];
            for (int i = 0; i < 3; i++)
                r[i] = _ROT[i, 0] * v[0] + _ROT[i, 1] * v[1] + _ROT[i, 2] * v[2];
            return r;
        }

        /// <summary>Applies the rotation to vector input into output (mode 1: a direction).</summary>
        public void aaforw(int mode, double[] input, double[] output)
        {
            double[] r = MultiplyVect(input);
            Array.Copy(r, output, 3);
        }

        void SetRows(double[] x, double[] y, double[] z)
        {
            for (int j = 0; j < 3; j++)
            {
                _ROT[0, j] = x[j];
                _ROT[1, j] = y[j];
                _ROT[2, j] = z[j];
            }
        }

        static double[] Cross(double[] a, double[] b)
        {
            return new[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };
        }

        static double[] Normalize(double[] v)
        {
            double n = Math.Sqrt(v[0] * v[0] + v[1] * v[1] + v[2] * v[2]);
            return n == 0 ? new double[] { 0, 0, 1 } : new[] { v[0] / n, v[1] / n, v[2] / n };
        }
    }
}
