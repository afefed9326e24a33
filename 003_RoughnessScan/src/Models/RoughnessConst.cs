/*
 * Six signed unit axis vectors, one for each direction along X, Y and Z, held in shared static
 * fields.
 */
using CytaVik.Toolkit.MathTools;

namespace RoughnessScan.Models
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
