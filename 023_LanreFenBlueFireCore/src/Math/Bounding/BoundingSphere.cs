/*
 * Holds a sphere's center and radius and computes its volume once at construction as 4/3·π·r³.
 */
namespace LanreFen.BlueFire.Core.Math.Bounding
{
	public class BoundingSphere
	{
		public Point Center { get; }
		public double Radius { get; }
		public double Volume { get; }

		public BoundingSphere(Point center, double radius)
		{
			Center = center;
			Radius = radius;
			var r3 = radius * radius * radius;
			Volume = 4.0 / 3.0 * System.Math.PI * r3;
		}
	}
}
