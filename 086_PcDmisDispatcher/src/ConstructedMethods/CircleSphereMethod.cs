/*
 * Stores how a circle is built from a sphere: a circular type, a reference point, a reference
 * vector and a theoretical height. It copies them to and from the toggle and text fields of a
 * PCDLRN Command. The reference point and height matter only in HEIGHT mode: the reader fetches
 * them only then and CompareTo compares them only then, while ToPcdmisCommand always writes all
 * four.
 */
using System.Globalization;

using PCDLRN;

using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedMethods
{
    public class CircleSphereMethod : BaseMethod
    {
        public ConstructedCircleCircularTypeEnum CircularType { get => circularType; set => circularType = value; }
        public ConstructedCircleSphereRefPointTypeEnum RefPoint { get => refPoint; set => refPoint = value; }
        public ConstructedCircleSphereRefVectorTypeEnum RefVector { get => refVector; set => refVector = value; }
        public double TheoHeight { get => theoHeight; set => theoHeight = value; }

        /// <summary>
        /// The defaults HEIGHT, SPHERE_VECTOR and SPHERE_CENTROID apply until a command is read.
        /// The height starts at 0.
        /// </summary>
        private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
        private ConstructedCircleSphereRefVectorTypeEnum refVector = ConstructedCircleSphereRefVectorTypeEnum.SPHERE_VECTOR;
        private ConstructedCircleSphereRefPointTypeEnum refPoint = ConstructedCircleSphereRefPointTypeEnum.SPHERE_CENTROID;
        private double theoHeight;

        public CircleSphereMethod()
        {
        }

        public CircleSphereMethod(CircleSphereMethod method)
        {
            CircularType = method.CircularType;
            RefPoint = method.RefPoint;
            RefVector = method.RefVector;
            TheoHeight = method.TheoHeight;
        }
        /// <summary>
        /// Toggle values are cast directly to the enums, so each enum's numeric values must line up
        /// with the command's toggle values. When the type is not HEIGHT, RefPoint and TheoHeight
        /// keep whatever they held before.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            CircularType = (ConstructedCircleCircularTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CIRCLE_MATH_TYPE_FIELD_NUM, 0);
            RefVector = (ConstructedCircleSphereRefVectorTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_REF_VECTOR_FIELD_NUM, 0);

            if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
            {
                RefPoint = (ConstructedCircleSphereRefPointTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CIRCLE_OF_HEIGHT_REF_POINT_FIELD_NUM, 0);
                // NumberStyles.Any with the invariant culture accepts signs, exponents and
                // thousands separators. Text that does not parse sets theoHeight to 0.
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_CIRCLE_TO_FEATX_FIELD_NUM, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out theoHeight);
            }

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)CircularType, ENUM_FIELD_TYPES.ENUM_CIRCLE_MATH_TYPE_FIELD_NUM, 0);
            cmd.SetToggleString((int)RefPoint, ENUM_FIELD_TYPES.ENUM_CIRCLE_OF_HEIGHT_REF_POINT_FIELD_NUM, 0);
            cmd.SetToggleString((int)RefVector, ENUM_FIELD_TYPES.ENUM_REF_VECTOR_FIELD_NUM, 0);
            cmd.PutText(TheoHeight.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_CIRCLE_TO_FEATX_FIELD_NUM, 0);

            return true;
        }

        public override object Clone()
        {
            return new CircleSphereMethod(this);
        }

        public override int CompareTo(object? obj)
        {
            if (obj is CircleSphereMethod)
            {
                CircleSphereMethod method = obj as CircleSphereMethod;

                // Two non-HEIGHT objects with the same type and vector compare 0 even when their
                // heights differ. In HEIGHT mode the heights must differ by less than epsilon, a
                // strict test, so a difference exactly equal to epsilon gives -1.
                if (CircularType == method.CircularType && RefVector == method.RefVector)
                {
                    if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
                    {
                        if (Math.Abs(TheoHeight - method.TheoHeight) < epsilon && RefPoint == method.RefPoint)
                            return 0;
                        else
                            return -1;
                    }
                    else
                        return 0;
                }
                else
                    return -1;
            }

            return -1;
        }
    }
}
