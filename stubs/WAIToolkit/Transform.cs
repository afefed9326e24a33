// Stand-in for toolkit SDK members that several custom commands call (001, 003, 064, 068, 082, 084, 090, 094):
// Point3 arithmetic, the Transform class of CytaVik.Toolkit.MathTools (with its TransformOptions and WorkPlanes),
// the alignment's transforms, IMeasuredLine, IToolkitManager, ICommandDialogUsesCannoli, the 15-argument
// NewCommandCreationInfo and the 8-argument CreateIMetaData. Only the members the parts call.
using System;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using static CytaVik.Toolkit.MathTools.Transform;

namespace CytaVik.Toolkit.MathTools
{
    public partial class Point3 : ICloneable
    {
        public static Point3 operator +(Point3 a, Point3 b) => new Point3(a.X + b.X, a.Y + b.Y, a.Z + b.Z);

        public static Point3 operator -(Point3 a, Point3 b) => new Point3(a.X - b.X, a.Y - b.Y, a.Z - b.Z);

        public static Point3 operator -(Point3 a) => new Point3(-a.X, -a.Y, -a.Z);

        public static Point3 operator *(double f, Point3 a) => new Point3(f * a.X, f * a.Y, f * a.Z);

        public static Point3 operator *(Point3 a, double f) => f * a;

        public static Point3 operator /(Point3 a, double f) => new Point3(a.X / f, a.Y / f, a.Z / f);

        /// <summary>Dot product.</summary>
        public static double operator *(Point3 a, Point3 b) => a.X * b.X + a.Y * b.Y + a.Z * b.Z;

        /// <summary>Length.</summary>
        public double Norm() => Math.Sqrt(X * X + Y * Y + Z * Z);

        /// <summary>Makes the vector one long and returns the length it had; a zero vector stays as it is.</summary>
        public double Normalize()
        {
            double length = Norm();
            if (length > 0)
            {
                X /= length;
                Y /= length;
                Z /= length;
            }
            return length;
        }

        public Point3 Cross(Point3 b) => new Point3(Y * b.Z - Z * b.Y, Z * b.X - X * b.Z, X * b.Y - Y * b.X);

        public object Clone() => new Point3(this);
    }

    /// <summary>
    /// A rigid transform. Forward maps into the transform's system (CAD to part for an alignment's
    /// CADToPart; global to local for a system built from a vector and an origin), Back maps out of it.
    /// </summary>
    public partial interface ITransform
    {
        /// <summary>Forward matrix, 16 numbers row by row: rotation in the upper 3x3, translation in the last column.</summary>
        double[] Data { get; }

        Point3 TransformPointForward(TransformOptions i_Options, Point3 i_Point);
        void TransformPointForward(TransformOptions i_Options, Point3 i_Point, out Point3 o_Point);
        Point3 TransformPointBack(Point3 i_Point);
        Point3 TransformPointBack(TransformOptions i_Options, Point3 i_Point);
        void TransformPointBack(TransformOptions i_Options, Point3 i_Point, ref Point3 io_Point);
    }

    public partial class Transform : ITransform
    {
        /// <summary>Whether a point is moved and turned, or a vector only turned. The spellings of the SDK versions.</summary>
        public enum TransformOptions
        {
            DEFAULT = 0,
            None = DEFAULT,
            NONE = DEFAULT,
            IS_POINT = DEFAULT,
            Point = DEFAULT,
            Location = DEFAULT,
            Translate = DEFAULT,
            DO_TRANS = DEFAULT,
            TransformationOptionTranslationAndRotation = DEFAULT,
            Rotation = 1,
            Rot = Rotation,
            Rotate = Rotation,
            RotationOnly = Rotation,
            Orientation = Rotation,
            IS_VECTOR = Rotation,
            Vector = Rotation,
            TreatAsVector = Rotation,
            TransformationOptionRotationOnly = Rotation,
            TT_MACHINE_VECTOR = Rotation,
        }

        /// <summary>The work plane a system is built or turned in (the stand-in always turns about the system's Z axis).</summary>
        public enum WorkPlanes
        {
            XY = 0,
            XYPLANE = XY,
            XyPlane = XY,
            WORKPLANE_XY = XY,
            YzPlane = 1,
            ZxPlane = 2,
            XzPlane = 3,
            ZyPlane = 4,
            X = 5,
            Current = 6,
            UNDEFINED = 7,
            WORK_PLANE_NONE = UNDEFINED,
            WORKPLANE_ANY = UNDEFINED,
        }

        // Forward: p' = m_R * p + m_T.
        private readonly double[,] m_R = new double[3, 3];
        private readonly double[] m_T = new double[3];

        /// <summary>The identity.</summary>
        public Transform()
        {
            m_R[0, 0] = m_R[1, 1] = m_R[2, 2] = 1.0;
        }

        /// <summary>From another transform's Data.</summary>
        public Transform(double[] i_Data)
        {
            for (int r = 0; r < 3; ++r)
            {
                for (int c = 0; c < 3; ++c)
                {
                    m_R[r, c] = i_Data[r * 4 + c];
                }
                m_T[r] = i_Data[r * 4 + 3];
            }
        }

        /// <summary>
        /// The system at i_Origin whose Z axis is i_ZVector; its X axis is the global X axis (else Y, when Z is
        /// nearly along X) made square to Z.
        /// </summary>
        public Transform(Point3 i_ZVector, Point3 i_Origin, WorkPlanes i_WorkPlane)
        {
            Point3 z = new Point3(i_ZVector);
            z.Normalize();
            Point3 reference = Math.Abs(z.X) < 0.9 ? new Point3(1, 0, 0) : new Point3(0, 1, 0);
            SetSystem(reference - (reference * z) * z, z, i_Origin);
        }

        public double[] Data
        {
            get
            {
                double[] data = new double[16];
                for (int r = 0; r < 3; ++r)
                {
                    for (int c = 0; c < 3; ++c)
                    {
                        data[r * 4 + c] = m_R[r, c];
                    }
                    data[r * 4 + 3] = m_T[r];
                }
                data[15] = 1.0;
                return data;
            }
        }

        /// <summary>Turns the system about its Z axis so that its X axis points along i_Direction (seen in its XY plane).</summary>
        public void Rotate(Point3 i_Direction, WorkPlanes i_WorkPlane)
        {
            Point3 z = Axis(2);
            Point3 origin = Origin;
            SetSystem(i_Direction - (i_Direction * z) * z, z, origin);
        }

        public void Rotate(Point3 i_Direction) => Rotate(i_Direction, WorkPlanes.XY);

        /// <summary>Turns the system about its Z axis by i_AngleDegrees (counter-clockwise seen from +Z).</summary>
        public void Rotate(double i_AngleDegrees, WorkPlanes i_WorkPlane)
        {
            double a = i_AngleDegrees * Math.PI / 180.0;
            Point3 x = Axis(0);
            Point3 y = Axis(1);
            SetSystem(Math.Cos(a) * x + Math.Sin(a) * y, Axis(2), Origin);
        }

        public Point3 TransformPointForward(TransformOptions i_Options, Point3 i_Point)
        {
            Point3 p = Multiply(false, i_Point);
            return i_Options == TransformOptions.Rotation ? p : p + new Point3(m_T[0], m_T[1], m_T[2]);
        }

        public void TransformPointForward(TransformOptions i_Options, Point3 i_Point, out Point3 o_Point)
        {
            o_Point = TransformPointForward(i_Options, i_Point);
        }

        public Point3 TransformPointBack(Point3 i_Point) => TransformPointBack(TransformOptions.DEFAULT, i_Point);

        public Point3 TransformPointBack(TransformOptions i_Options, Point3 i_Point)
        {
            Point3 p = i_Options == TransformOptions.Rotation ? i_Point : i_Point - new Point3(m_T[0], m_T[1], m_T[2]);
            return Multiply(true, p);
        }

        public void TransformPointBack(TransformOptions i_Options, Point3 i_Point, ref Point3 io_Point)
        {
            io_Point = TransformPointBack(i_Options, i_Point);
        }

        /// <summary>The system's axis (0 X, 1 Y, 2 Z) in global coordinates: a row of the forward rotation.</summary>
        private Point3 Axis(int i_Row) => new Point3(m_R[i_Row, 0], m_R[i_Row, 1], m_R[i_Row, 2]);

        private Point3 Origin => Multiply(true, -new Point3(m_T[0], m_T[1], m_T[2]));

        private void SetSystem(Point3 i_X, Point3 i_Z, Point3 i_Origin)
        {
            Point3 x = new Point3(i_X);
            x.Normalize();
            Point3 y = i_Z.Cross(x);
            Point3[] axes = { x, y, i_Z };
            for (int r = 0; r < 3; ++r)
            {
                m_R[r, 0] = axes[r].X;
                m_R[r, 1] = axes[r].Y;
                m_R[r, 2] = axes[r].Z;
            }
            Point3 t = -Multiply(false, i_Origin);
            m_T[0] = t.X;
            m_T[1] = t.Y;
            m_T[2] = t.Z;
        }

        private Point3 Multiply(bool i_Transposed, Point3 p)
        {
            double[] v = { p.X, p.Y, p.Z };
            double[] o = new double[3];
            for (int r = 0; r < 3; ++r)
            {
                for (int c = 0; c < 3; ++c)
                {
                    o[r] += (i_Transposed ? m_R[c, r] : m_R[r, c]) * v[c];
                }
            }
            return new Point3(o[0], o[1], o[2]);
        }
    }
}

namespace CytaVik.Toolkit.Command.Alignments
{
    public partial interface IAlignment
    {
        bool IsValid { get; }
        ITransform CADToPart { get; }
        ITransform MachineToPart { get; }
        void TransformMachineToPart(TransformOptions i_Options, Point3 i_Machine, ref Point3 o_Part);
        void TransformCADToPart(TransformOptions i_Options, Point3 i_Cad, ref Point3 o_Part);
        void TransformPartToCAD(TransformOptions i_Options, Point3 i_Part, ref Point3 o_Cad);
    }
}

namespace CytaVik.Toolkit.Features
{
    /// <summary>A measured line feature that a command creates and has the machine scan.</summary>
    public partial interface IMeasuredLine : IFeature
    {
        Point3 TheoStartPoint { get; set; }
        Point3 TheoLineVector { get; set; }
        Point3 SurfaceVector { get; set; }
        double TheoLength { get; set; }
    }
}

namespace CytaVik.Toolkit.Managers
{
    /// <summary>A host manager that belongs to a part program.</summary>
    public partial interface IToolkitManager
    {
        IPartProgramManager PartProgramManager { get; }
    }
}

namespace CytaVik.Toolkit.Command
{
    /// <summary>A command whose WPF dialog is built on the Cannoli framework (the host sets up its resources).</summary>
    public partial interface ICommandDialogUsesCannoli
    {
    }
}

namespace CytaVik.Toolkit
{
    public partial interface IToolkitFactory
    {
        IToolkitMetaData CreateIMetaData(string i_Key, bool readOnly, bool userVisible, bool distinctCopy, COORDS coordinateType,
            COORDTYPE dataType, bool includeInReporting, bool hidden);
    }

    public partial class ToolkitFactory
    {
        public IToolkitMetaData CreateIMetaData(string i_Key, bool readOnly, bool userVisible, bool distinctCopy, COORDS coordinateType,
            COORDTYPE dataType, bool includeInReporting, bool hidden)
            => new ToolkitMetaData(i_Key, readOnly, userVisible, distinctCopy, coordinateType, dataType, includeInReporting, hidden, false);
    }
}

namespace CytaVik.Toolkit.Command.CreationInfo.PCDMIS
{
    public partial class NewCommandCreationInfo
    {
        /// <summary>The full form: the 14-argument form and the toolbar mask.</summary>
        public NewCommandCreationInfo(Guid creationGUID, string typeDescription, string commandIDPrefix, string menuName,
            string iconName, string imageName, DescendableCommandTypes descendableTypes, string modeString,
            ColorTreeSections colorSectionMask, RuleTreeSections ruleSectionMask, string MOGridText, string binaryFormatterText,
            NewCommandCreationInfoType creationType, uint commandMENUMask, uint commandTOOLBARMask)
            : this(creationGUID, typeDescription, commandIDPrefix, menuName, iconName, imageName, descendableTypes, modeString,
                colorSectionMask, ruleSectionMask, MOGridText, binaryFormatterText, creationType, commandMENUMask)
        {
            ToolbarMask = commandTOOLBARMask;
        }

        public uint ToolbarMask { get; }
    }
}

namespace CytaVik.Toolkit.PartProgram
{
    public partial class CurrentSettings
    {
        /// <summary>A line for the host's debug log; the stand-in keeps the last one.</summary>
        public string DebugMessage
        {
            get { return Get("DebugMessage") as string; }
            set { Set("DebugMessage", value); }
        }
    }
}

namespace WAIToolkit.StandIn
{
    /// <summary>The machine belongs to its part program too (a command casts its execution manager to IToolkitManager).</summary>
    public partial class HostExecutionManager : CytaVik.Toolkit.Managers.IToolkitManager
    {
    }
}
