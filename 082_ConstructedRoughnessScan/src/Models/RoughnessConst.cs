/*
 * Six unit vectors along the positive and negative X, Y and Z axes, held as static fields for use
 * across the models.
 */
using CytaVik.Toolkit.MathTools;

namespace ConstructedRoughnessScan.Models
{
    public static class RoughnessConst
    {
        public static Point3 plusXAxis = new Point3(1, 0, 0);
        public static Point3 plusYAxis = new Point3(0, 1, 0);
        public static Point3 plusZAxis = new Point3(0, 0, 1);
        public static Point3 minusXAxis = new Point3(-1, 0, 0);
        public static Point3 minusYAxis = new Point3(0, -1, 0);
        public static Point3 minusZAxis = new Point3(0, 0, -1);
    }
}
