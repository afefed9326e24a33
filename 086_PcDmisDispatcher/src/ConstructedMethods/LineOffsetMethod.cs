/*
 * Describes a line offset construction as an offset type, one offset distance and a surface
 * vector, and copies them to and from a PCDLRN Command. The offset lives at index 1 of the offset
 * tolerance field, not index 0, in both the reader and the writer. CompareTo returns 0 only when
 * the types match, the offsets are within epsilon and the vectors compare equal.
 */
using System.Globalization;

using PCDLRN;

using PcDmisDispatcher.Features;

using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;

namespace PcDmisDispatcher.ConstructedMethods
{
    public class LineOffsetMethod : BaseMethod
    {
        public ConstructedLineOffsetTypeEnum OffsetType { get => offsetType; set => offsetType = value; }
        public double Offset { get => offset; set => offset = value; }
        public IVector SurfaceVector { get => surfaceVector; set => surfaceVector = value; }

        private ConstructedLineOffsetTypeEnum offsetType = ConstructedLineOffsetTypeEnum.MultiPoint;
        private double offset;
        /// <summary>
        /// Starts as an empty Vector so that ToPcdmisCommand, CompareTo and the copy constructor
        /// can dereference it without a null check. It must stay non-null and must be a Vector.
        /// </summary>
        private IVector surfaceVector = new Vector();

        public LineOffsetMethod()
        {
        }

        public LineOffsetMethod(LineOffsetMethod method)
        {
            OffsetType = method.OffsetType;
            Offset = method.Offset;
            SurfaceVector = (method.SurfaceVector as Vector).Clone() as Vector;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            OffsetType = (ConstructedLineOffsetTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_PROJ_LINE_OFFSET_TYPE, 0);

            // Text that does not parse sets offset to 0 rather than keeping the earlier value.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_PROJ_OFFSET_TOL, 1), NumberStyles.Any, CultureInfo.InvariantCulture, out offset);

            double i = 0, j = 0, k = 0;

            // The vector is replaced only when all three components parse. Otherwise the previous
            // vector, initially the empty default, is kept.
            if (
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_PROJ_SURFACE_VECTOR_I, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out i) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_PROJ_SURFACE_VECTOR_J, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out j) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_PROJ_SURFACE_VECTOR_K, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out k)
                )
            {
                SurfaceVector = new Vector(i, j, k);
            }

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)OffsetType, ENUM_FIELD_TYPES.ENUM_PROJ_LINE_OFFSET_TYPE, 0);
            cmd.PutText(Offset.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_PROJ_OFFSET_TOL, 1);
            // Reads the backing field, which is the same object as SurfaceVector.
            cmd.PutText(surfaceVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_PROJ_SURFACE_VECTOR_I, 0);
            cmd.PutText(surfaceVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_PROJ_SURFACE_VECTOR_J, 0);
            cmd.PutText(surfaceVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_PROJ_SURFACE_VECTOR_K, 0);

            return true;
        }

        public override object Clone()
        {
            return new LineOffsetMethod(this);
        }

        public override int CompareTo(object? obj)
        {
            if (obj is LineOffsetMethod)
            {
                LineOffsetMethod method = obj as LineOffsetMethod;

                // The checks short-circuit left to right, so the vector comparison runs only when
                // the type and offset already match.
                if (OffsetType != method.OffsetType ||
                    Math.Abs(Offset - method.Offset) > epsilon ||
                    (SurfaceVector as Vector).CompareTo(method.SurfaceVector) != 0
                    )
                    return -1;

                return 0;
            }

            return -1;
        }
    }
}
