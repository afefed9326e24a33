// Stand-in for the host automation members CalypsoConverter uses: the host's transformation
// matrix (DmisMatrix), an alignment given by the axis normal to a work plane and an origin, turned about that axis
// and moved; it carries points and vectors into the alignment (forward) and back out of it. Also: a command's field
// as a number (cmd[field]) and the command before it (GetPrev), the host's UI language, a yes/no setting, the part
// program's settings (MinusTolerancesShowNegative), its CAD view and path lines, a tip command when the wrist must
// turn (none: the stand-in's wrist turns by itself), and the probe head: fixed (0) or wrist (1, a probe with a
// component named ...WRIST...), the wrist's angle ranges, the closest tip of a fixed head, saving the probe dialog.
using System;

namespace PCDLRN
{
    public partial class DmisMatrix
    {
        // Columns: the alignment's X, Y and Z axes in the outer system; Offset: its origin there.
        double[,] axes = { { 1, 0, 0 }, { 0, 1, 0 }, { 0, 0, 1 } };

        public PointData Offset { get; set; } = new PointData();

        /// <summary>The work plane's normal in the alignment's own axes (top +Z, right +X, front +Y and their opposites).</summary>
        static double[] Normal(ENUM_PLANE_TYPE plane)
        {
            switch (plane)
            {
                case ENUM_PLANE_TYPE.PLANE_RIGHT: return new double[] { 1, 0, 0 };
                case ENUM_PLANE_TYPE.PLANE_LEFT: return new double[] { -1, 0, 0 };
                case ENUM_PLANE_TYPE.PLANE_FRONT: return new double[] { 0, 1, 0 };
                case ENUM_PLANE_TYPE.PLANE_BACK: return new double[] { 0, -1, 0 };
                case ENUM_PLANE_TYPE.PLANE_BOTTOM: return new double[] { 0, 0, -1 };
                default: return new double[] { 0, 0, 1 };
            }
        }

        /// <summary>Rotation by angle (radians) about the unit axis u (Rodrigues).</summary>
        static double[,] Rotation(double[] u, double angle)
        {
            double c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c;
            return new double[,]
            {
                { t * u[0] * u[0] + c, t * u[0] * u[1] - s * u[2], t * u[0] * u[2] + s * u[1] },
                { t * u[0] * u[1] + s * u[2], t * u[1] * u[1] + c, t * u[1] * u[2] - s * u[0] },
                { t * u[0] * u[2] - s * u[1], t * u[1] * u[2] + s * u[0], t * u[2] * u[2] + c },
            };
        }

        static double[,] Multiply(double[,] a, double[,] b)
        {
            double[,] r = new double[3, 3];
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    r[i, j] = a[i, 0] * b[0, j] + a[i, 1] * b[1, j] + a[i, 2] * b[2, j];
            return r;
        }

        /// <summary>The work plane's normal of the alignment points along Direction; its origin is Translation.</summary>
        public bool SetMatrix(PointData Direction, PointData Translation, ENUM_PLANE_TYPE WorkPlane)
        {
            double[] n = Normal(WorkPlane);
            double[] d = { Direction.I, Direction.J, Direction.K };
            double length = Math.Sqrt(d[0] * d[0] + d[1] * d[1] + d[2] * d[2]);
            if (length == 0) return false;
            for (int i = 0; i < 3; i++) d[i] /= length;
            double[] cross = { n[1] * d[2] - n[2] * d[1], n[2] * d[0] - n[0] * d[2], n[0] * d[1] - n[1] * d[0] };
            double sin = Math.Sqrt(cross[0] * cross[0] + cross[1] * cross[1] + cross[2] * cross[2]);
            double cos = n[0] * d[0] + n[1] * d[1] + n[2] * d[2];
            double[] axis = sin > 1e-12 ? new[] { cross[0] / sin, cross[1] / sin, cross[2] / sin }
                : (Math.Abs(n[0]) < 0.9 ? new double[] { 1, 0, 0 } : new double[] { 0, 1, 0 });
            axes = Rotation(axis, Math.Atan2(sin, cos));
            Offset = new PointData { X = Translation.X, Y = Translation.Y, Z = Translation.Z };
            return true;
        }

        /// <summary>Turns the alignment about its own work plane normal by Angle degrees.</summary>
        public bool RotateByAngle(double Angle, ENUM_PLANE_TYPE WorkPlane)
        {
            axes = Multiply(axes, Rotation(Normal(WorkPlane), Angle * Math.PI / 180));
            return true;
        }

        /// <summary>From the outer system into the alignment: p' = R^T (p - origin); vectors (I, J, K) only rotate.</summary>
        public bool TransformDataForward(ref PointData Data, ENUM_TRANSFORMATION_TYPES Type, ENUM_PLANE_TYPE WorkPlane)
        {
            bool move = Type == ENUM_TRANSFORMATION_TYPES.ROTATE_AND_TRANSLATE;
            double[] p = { Data.X - (move ? Offset.X : 0), Data.Y - (move ? Offset.Y : 0), Data.Z - (move ? Offset.Z : 0) };
            double[] v = { Data.I, Data.J, Data.K };
            Data = new PointData
            {
                X = axes[0, 0] * p[0] + axes[1, 0] * p[1] + axes[2, 0] * p[2],
                Y = axes[0, 1] * p[0] + axes[1, 1] * p[1] + axes[2, 1] * p[2],
                Z = axes[0, 2] * p[0] + axes[1, 2] * p[1] + axes[2, 2] * p[2],
                I = axes[0, 0] * v[0] + axes[1, 0] * v[1] + axes[2, 0] * v[2],
                J = axes[0, 1] * v[0] + axes[1, 1] * v[1] + axes[2, 1] * v[2],
                K = axes[0, 2] * v[0] + axes[1, 2] * v[1] + axes[2, 2] * v[2],
            };
            return true;
        }

        /// <summary>From the alignment back into the outer system: p = R p' + origin; vectors (I, J, K) only rotate.</summary>
        public bool TransformDataBack(ref PointData Data, ENUM_TRANSFORMATION_TYPES Type, ENUM_PLANE_TYPE WorkPlane)
        {
            bool move = Type == ENUM_TRANSFORMATION_TYPES.ROTATE_AND_TRANSLATE;
            double[] p = { Data.X, Data.Y, Data.Z };
            double[] v = { Data.I, Data.J, Data.K };
            Data = new PointData
            {
                X = axes[0, 0] * p[0] + axes[0, 1] * p[1] + axes[0, 2] * p[2] + (move ? Offset.X : 0),
                Y = axes[1, 0] * p[0] + axes[1, 1] * p[1] + axes[1, 2] * p[2] + (move ? Offset.Y : 0),
                Z = axes[2, 0] * p[0] + axes[2, 1] * p[1] + axes[2, 2] * p[2] + (move ? Offset.Z : 0),
                I = axes[0, 0] * v[0] + axes[0, 1] * v[1] + axes[0, 2] * v[2],
                J = axes[1, 0] * v[0] + axes[1, 1] * v[1] + axes[1, 2] * v[2],
                K = axes[2, 0] * v[0] + axes[2, 1] * v[1] + axes[2, 2] * v[2],
            };
            return true;
        }
    }

    /// <summary>Values of a feature's AUTO_PH9 toggle (1 the tip stays, 2 the wrist turns to the feature).</summary>
    public enum auto_update_type
    {
        AUTO = 2,
    }

    public partial class Command
    {
        /// <summary>The field (type index 0) as a number: a toggle field's option number.</summary>
        public int this[ENUM_FIELD_TYPES DataType]
        {
            get { return GetToggleValue(DataType, 0); }
        }

        /// <summary>The command before this one in its part program, null for the first.</summary>
        public Command GetPrev()
        {
            int at = part.Commands.List.IndexOf(this);
            return at > 0 ? part.Commands.List[at - 1] : null;
        }
    }

    public partial class Application
    {
        /// <summary>The language of the host's user interface.</summary>
        public Enum_Language_Type CurrentLanguage { get; set; } = Enum_Language_Type.Eng;

        /// <summary>A yes/no setting of the host (a text setting "1"/"0" or "true"/"false"); Default when unset.</summary>
        public bool GetRegistryBool(string Section, string Entry, bool Default)
        {
            string text = GetRegistryString(Section, Entry, "");
            if (bool.TryParse(text, out bool b)) return b;
            return int.TryParse(text, out int i) ? i != 0 : Default;
        }
    }

    /// <summary>The part program's settings.</summary>
    public partial class PartProgramSettings
    {
        /// <summary>1 when minus tolerances are entered and shown as negative numbers, 0 when as positive ones.</summary>
        public int MinusTolerancesShowNegative { get; set; }
    }

    /// <summary>The part program's CAD view; the stand-in draws none.</summary>
    public partial class CadModel
    {
        public bool ScaleToFit()
        {
            return true;
        }
    }

    public partial class PartProgram
    {
        public PartProgramSettings PartProgramSettings { get; } = new PartProgramSettings();

        public CadModel CadModel { get; } = new CadModel();

        /// <summary>The host draws path lines in the background; the stand-in draws none, so they are done at once.</summary>
        public bool WaitUntilCreatingPathLinesDone()
        {
            return true;
        }

        /// <summary>
        /// The host puts a tip command before a feature whose wrist turns (AUTO_PH9 AUTO) when it needs one; the
        /// stand-in's wrist turns to each feature by itself, so none is needed.
        /// </summary>
        public bool InsertTipCommandIfRequired(Command Feature)
        {
            return false;
        }
    }

    public partial class EditWindow
    {
        /// <summary>Path lines of the commands from Start to End; the stand-in draws none.</summary>
        public bool createPathLines(Command Start, Command End)
        {
            return Start != null && End != null;
        }
    }

    public partial class Probes
    {
        /// <summary>Keeps the probe edits and closes the probe dialog.</summary>
        public bool SaveChangesAndCloseDialog()
        {
            Visible = false;
            return SaveChanges();
        }
    }

    public partial class probe
    {
        /// <summary>0 for a fixed head, 1 for a wrist (a component whose name holds WRIST).</summary>
        public int ProbeHeadType
        {
            get { return Chain.Exists(c => c.IndexOf("WRIST", StringComparison.OrdinalIgnoreCase) >= 0) ? 1 : 0; }
        }

        /// <summary>The wrist's A and B angle ranges and steps (degrees); left unchanged for a fixed head.</summary>
        public bool GetWristProbeInfo(ref double MinA, ref double MaxA, ref double IncrementA, ref double MinB, ref double MaxB, ref double IncrementB)
        {
            if (ProbeHeadType != 1) return false;
            MinA = 0; MaxA = 105; IncrementA = 7.5;
            MinB = -180; MaxB = 180; IncrementB = 7.5;
            return true;
        }

        /// <summary>
        /// The ID of the tip whose direction is closest to (I, J, K); a diameter or offsets other than 0 are not kept by
        /// the stand-in's tips, so the direction alone decides. "" when the probe has no tip.
        /// </summary>
        public string FindClosestTipForFixedHead(double I, double J, double K, double Diameter, double OffsetX, double OffsetY, double OffsetZ)
        {
            string best = "";
            double bestDot = double.NegativeInfinity;
            double length = Math.Sqrt(I * I + J * J + K * K);
            foreach (Tip t in Tips.List)
            {
                PointData d = t.IJK;
                double dot = length == 0 ? 0 : (d.I * I + d.J * J + d.K * K) / length;
                if (dot > bestDot)
                {
                    bestDot = dot;
                    best = t.ID;
                }
            }
            return best;
        }
    }
}
