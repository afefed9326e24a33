/*
 * Holds the settings for constructing an offset line (offset type, offset distance and surface
 * vector) and moves them to and from a PCDLRN command. fromPcdmisCommand reads the same command
 * fields that toPcdmisCommand writes, so reading a command and writing it back keeps those three
 * values. Clone works through the copy constructor, which deep-copies the vector. CompareTo is an
 * equality test with tolerances rather than an ordering.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class LineOffsetMethod : BaseMethod
    {
        /// <summary>
        /// Stays MultiPoint until a command is read or the property is set.
        /// </summary>
        private ConstructedLineOffsetTypeEnum offsetType = ConstructedLineOffsetTypeEnum.MultiPoint;
        private double offset;
        /// <summary>
        /// Starts as a new Vector so toPcdmisCommand can read I, J and K even when no command has
        /// supplied a vector.
        /// </summary>
        private IVector surfaceVector = new Vector();

        /// <summary>
        /// 偏置类型
        /// </summary>
        public ConstructedLineOffsetTypeEnum OffsetType
        {
            get { return offsetType; }
            set { offsetType = value; }
        }

        /// <summary>
        /// 线偏移位
        /// </summary>
        public double Offset
        {
            get { return offset; }
            set { offset = value; }
        }
        /// <summary>
        /// 表面矢量
        /// </summary>
        public IVector SurfaceVector
        {
            get { return surfaceVector; }
            set { surfaceVector = value; }
        }

        public LineOffsetMethod() : base() { }


        /// <summary>
        /// Requires method.SurfaceVector to be a Vector, because the as-cast followed by Clone
        /// needs a Vector instance. The vector is cloned so the copy and the source never share one
        /// mutable vector.
        /// </summary>
        public LineOffsetMethod(LineOffsetMethod method)
        {
            OffsetType = method.OffsetType;
            Offset = method.Offset;
            SurfaceVector = (method.SurfaceVector as Vector).Clone() as Vector;
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The raw field value is cast straight to the enum, so the enum's numbers must follow
            // the command's toggle numbering; toPcdmisCommand writes the same number back through
            // SetToggleString.
            this.OffsetType = (ConstructedLineOffsetTypeEnum)cmd[PCDLRN.ENUM_FIELD_TYPES.OFFSET_LINE_METHOD, 0];
            // F_OFFSET is read at index 1, the same index toPcdmisCommand writes. If the text does
            // not parse, TryParse leaves offset at 0.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1), out offset);
            double i, j, k;
            // The vector is replaced only when all three components parse; if any one fails, the
            // earlier surfaceVector is kept unchanged.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_I, 0), out i)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_J, 0), out j)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_K, 0), out k))
            {
                surfaceVector = new Vector(i, j, k);
            }
            // Returns true whatever parsed, so a caller cannot tell from the result that the
            // offset or vector fell back.
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString((int)this.OffsetType, PCDLRN.ENUM_FIELD_TYPES.OFFSET_LINE_METHOD, 0);
            // ToString and the TryParse calls in fromPcdmisCommand both use the current culture,
            // so a value read back under the same culture matches what was written.
            cmd.PutText(this.Offset.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1);
            cmd.PutText(this.surfaceVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_I, 0);
            cmd.PutText(this.surfaceVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_J, 0);
            cmd.PutText(this.surfaceVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_K, 0);
            return true;
        }

        public override object Clone()
        {
            return new LineOffsetMethod(this);
        }

        /// <summary>
        /// Returns 0 only when the types are equal, the offsets differ by at most 0.00001 and
        /// Vector.CompareTo with 0.5 returns 0; for example, offsets 1.000001 and 1.000005 count as
        /// equal. Any other case, including another type, gives -1, so this never yields a positive
        /// result.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LineOffsetMethod)
            {
                LineOffsetMethod method = obj as LineOffsetMethod;
                if (this.OffsetType != method.OffsetType
                    || Math.Abs(this.Offset - method.Offset) > 0.00001
                    || (this.SurfaceVector as Vector).CompareTo(method.SurfaceVector, 0.5) != 0)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }
    }

}
