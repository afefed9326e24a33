// Conversions between the schema's vectors (ISdcVector3, data = x, y, z) and the geometry models (RalvoLio.Models
// Point3, Vector3) that this library calls and no file holds (its callers import Oreo.Hardware.Models).
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using RalvoLio.Models;

namespace Oreo.Hardware.Models
{
    public static class CoreConverters
    {
        /// <summary>The vector as a direction (I, J, K); null for a null vector.</summary>
        public static Vector3 ToRalvoLio(this ISdcVector3 vector)
        {
            if (vector == null || vector.Data == null) return null;
            return new Vector3(vector.Data[0], vector.Data[1], vector.Data[2]);
        }

        /// <summary>The vector as a point (X, Y, Z); null for a null vector.</summary>
        public static Point3 ToRalvoLioPoint3(this ISdcVector3 vector)
        {
            if (vector == null || vector.Data == null) return null;
            return new Point3(vector.Data[0], vector.Data[1], vector.Data[2]);
        }

        public static SdcVector3 ToSchema(this Point3 point)
        {
            return new SdcVector3(point.X, point.Y, point.Z);
        }
    }
}
