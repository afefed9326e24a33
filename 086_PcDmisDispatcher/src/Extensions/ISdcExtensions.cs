/*
 * Shorthand accessors that return the first, second and third entries of a schema vector's Data as
 * X, Y and Z. For ISdcVector4, the fourth entry has no accessor here.
 */
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace PcDmisDispatcher.Extensions
{
    public static class ISdcExtensions
    {
        public static double X(this ISdcVector4 v)
        {
            return v.Data[0];
        }

        public static double Y(this ISdcVector4 v)
        {
            return v.Data[1];
        }

        public static double Z(this ISdcVector4 v)
        {
            return v.Data[2];
        }

        public static double X(this ISdcVector3 v)
        {
            return v.Data[0];
        }

        public static double Y(this ISdcVector3 v)
        {
            return v.Data[1];
        }

        public static double Z(this ISdcVector3 v)
        {
            return v.Data[2];
        }
    }
}
