/*
 * Holds one offset distance for a plane construction. The offset is read from and written to index
 * 1 of the command's offset tolerance field as invariant-culture text. CompareTo returns 0 when
 * the offsets differ by at most epsilon, and -1 otherwise or for any other type.
 */
using System.Globalization;

using PCDLRN;

using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedMethods
{
    public class PlaneOffsetMethod : BaseMethod
    {
        public double Offset { get => offset; set => offset = value; }

        private double offset;

        public PlaneOffsetMethod()
        {
        }

        public PlaneOffsetMethod(PlaneOffsetMethod method)
        {
            Offset = method.Offset;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            // Text that does not parse sets offset to 0. The method still returns true.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_PROJ_OFFSET_TOL, 1), CultureInfo.InvariantCulture, out offset);
            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            cmd.PutText(Offset.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_PROJ_OFFSET_TOL, 1);
            return true;
        }

        public override object Clone()
        {
            return new PlaneOffsetMethod(this);
        }

        public override int CompareTo(object? obj)
        {
            if(obj is PlaneOffsetMethod)
            {
                PlaneOffsetMethod method = obj as PlaneOffsetMethod;

                if(Math.Abs(Offset - method.Offset) > epsilon)
                    return -1;

                return 0;
            }

            return -1;
        }
    }
}
