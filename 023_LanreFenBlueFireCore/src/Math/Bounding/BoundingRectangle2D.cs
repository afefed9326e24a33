/*
 * Finds the minimum-area rectangle around a convex polygon with rotating calipers. Four calipers
 * start at the points with least x, greatest y, greatest x and least y. Each round, the caliper
 * whose next edge turns least is advanced, and a rectangle aligned with that edge is built from
 * lines through all four caliper points. The smallest area is kept, and areas are compared squared
 * to avoid square roots.
 */
using System;
using System.Collections.Generic;
using System.Numerics;
using LanreFen.BlueFire.Core.Math.ConvexHull;

namespace LanreFen.BlueFire.Core.Math.Bounding
{
	public class BoundingRectangle2D
	{
		/// <summary>
		/// EdgeA and EdgeB are adjacent side vectors between corners; AreaSquared is the product of
		/// their squared lengths.
		/// </summary>
		public Vector2D EdgeA { get; set; } = Vector2D.UnitX;
		public Vector2D EdgeB { get; set; } = Vector2D.UnitY;
		public Vector2D Center { get; set; } = Vector2D.Zero;
		/// <summary>
		/// float.MaxValue by default, so the empty rectangle returned for parallel side lines never
		/// beats a real candidate.
		/// </summary>
		public float AreaSquared { get; set; } = float.MaxValue;
	}

    internal class RotatingCalipers
	{
		private readonly List<Vector2D> _points;
		private readonly int _numPoints;

		public RotatingCalipers(List<Vector2D> points)
		{
			_points = points;
			_numPoints = _points.Count;
		}

		public RotatingCalipers(Transform planeCoordinateSystem, List<Point> points)
		{
			// The points go with the plane frame to ConvexHull2D.SolveRelative, whose output list
			// becomes the polygon the calipers walk.
			var gh = new ConvexHull2D(planeCoordinateSystem);
			gh.SolveRelative(points, out _points);
			_numPoints = _points.Count;
		}


        public BoundingRectangle2D ComputeBoundingRectangle()
		{
			// Ties keep the earliest index because every comparison is strict.
			float minx = _points[0].X, maxx = minx;
			float miny = _points[0].Y, maxy = miny;
			int minIndex = 0, maxIndex = 0, yMinIndex = 0, yMaxIndex = 0;

			for (int i = 1; i < _numPoints; ++i)
			{
				if (minx > _points[i].X)
				{
					minx = _points[i].X;
					minIndex = i;
				}
				if (maxx < _points[i].X)
				{
					maxx = _points[i].X;
					maxIndex = i;
				}
				if (miny > _points[i].Y)
				{
					miny = _points[i].Y;
					yMinIndex = i;
				}

				if (!(maxy < _points[i].Y))
					continue;

				maxy = _points[i].Y;
				yMaxIndex = i;
			}

			int[] controlPointIndices = { minIndex, yMaxIndex, maxIndex, yMinIndex };

			BoundingRectangle2D rect = new BoundingRectangle2D {Center = Vector2D.Zero, EdgeA = Vector2D.UnitX, EdgeB = Vector2D.UnitY, AreaSquared = float.MaxValue};

			// One round per polygon vertex, advancing one caliper per round.
			for (int k = 0; k < _numPoints; ++k)
			{
				FindDxDy(out float dx0, out float dy0, controlPointIndices[0]);
				FindDxDy(out float dx1, out float dy1, controlPointIndices[1]);
				FindDxDy(out float dx2, out float dy2, controlPointIndices[2]);
				FindDxDy(out float dx3, out float dy3, controlPointIndices[3]);

				// Each caliper's edge is rotated by a multiple of 90° into caliper 0's frame:
				// caliper 1 as (−dy, dx), caliper 2 as (−dx, −dy), caliper 3 as (dy, −dx).
				float u0 = dx0;
				float v0 = dy0;

				float u1 = -dy1;
				float v1 = dx1;

				float u2 = -dx2;
				float v2 = -dy2;

				float u3 = dy3;
				float v3 = -dx3;

				// Only edges with u ≥ 0 and v ≥ 0 qualify. u·cosma < minSinma·v compares the
				// ratios u/v without dividing. The starting pair (1, 0) accepts any qualifying
				// edge with v > 0, and the smallest ratio, the smallest turn, wins.
				float minSinma = 1, cosma = 0;
				int currentControlPt = -1;

				if (u0 >= 0 && v0 >= 0 && u0 * cosma < minSinma * v0)
				{
					minSinma = u0;
					cosma = v0;
					currentControlPt = 0;
				}

				if (u1 >= 0 && v1 >= 0 && u1 * cosma < minSinma * v1)
				{
					minSinma = u1;
					cosma = v1;
					currentControlPt = 1;
				}

				if (u2 >= 0 && v2 >= 0 && u2 * cosma < minSinma * v2)
				{
					minSinma = u2;
					cosma = v2;
					currentControlPt = 2;
				}

				// Being the last candidate, caliper 3 need not update the stored ratio.
				if (u3 >= 0 && v3 >= 0 && u3 * cosma < minSinma * v3)
				{
					currentControlPt = 3;
				}
				var tempRect = ComputeArea(controlPointIndices, currentControlPt);

				if (tempRect.AreaSquared < rect.AreaSquared)
				{
					rect = tempRect;
				}

				// The winning caliper moves to the next vertex, wrapping with modulo.
				controlPointIndices[currentControlPt] = (controlPointIndices[currentControlPt] + 1) % _numPoints;
			}
			return rect;
		}

		private BoundingRectangle2D ComputeArea(int[] controlPointIndices, int currentControlPt)
		{
			// The chosen caliper's edge fixes the orientation; the switch rotates it into caliper
			// 0's frame with the same mapping used in ComputeBoundingRectangle.
			int nextPt = (controlPointIndices[currentControlPt] + 1) % _numPoints;
			float dx = _points[nextPt].X - _points[controlPointIndices[currentControlPt]].X;
			float dy = _points[nextPt].Y - _points[controlPointIndices[currentControlPt]].Y;

			switch (currentControlPt)
			{
				case 1:
					{
						float temp = dx;
						dx = -dy;
						dy = temp;
						break;
					}
				case 2:
					dx = -dx;
					dy = -dy;
					break;
				case 3:
					{
						float temp = dx;
						dx = dy;
						dy = -temp;
						break;
					}
			}
			
			// Side lines pass through the four caliper points with directions d, d turned −90°, −d
			// and d turned +90°, so consecutive lines are perpendicular.
			return ComputeArea(_points[controlPointIndices[0]].X, _points[controlPointIndices[0]].Y, dx, dy,
				_points[controlPointIndices[1]].X, _points[controlPointIndices[1]].Y, dy, -dx,
				_points[controlPointIndices[2]].X, _points[controlPointIndices[2]].Y, -dx, -dy,
				_points[controlPointIndices[3]].X, _points[controlPointIndices[3]].Y, -dy, dx);
		}

		private BoundingRectangle2D ComputeArea(float px0, float py0, float dx0, float dy0,
			float px1, float py1, float dx1, float dy1,
			float px2, float py2, float dx2, float dy2,
			float px3, float py3, float dx3, float dy3)
		{
			Vector2D[] temp = new Vector2D[4];
			// Consecutive side lines meet at the four corners.
			if (!FindIntersection(px0, py0, px0 + dx0, py0 + dy0, px1, py1, px1 + dx1, py1 + dy1, ref temp[0]))
				return new BoundingRectangle2D();
			if (!FindIntersection(px1, py1, px1 + dx1, py1 + dy1, px2, py2, px2 + dx2, py2 + dy2, ref temp[1]))
				return new BoundingRectangle2D();
			if (!FindIntersection(px2, py2, px2 + dx2, py2 + dy2, px3, py3, px3 + dx3, py3 + dy3, ref temp[2]))
				return new BoundingRectangle2D();
			if (!FindIntersection(px3, py3, px3 + dx3, py3 + dy3, px0, py0, px0 + dx0, py0 + dy0, ref temp[3]))
				return new BoundingRectangle2D();

			Vector2D e0 = new Vector2D(temp[0].X - temp[1].X, temp[0].Y - temp[1].Y);
			// Squared side lengths are multiplied: sides 3 and 4 give 9·16 = 144 = 12².
			float areaSquared = e0.X * e0.X + e0.Y * e0.Y;

			Vector2D e1 = new Vector2D(temp[1].X - temp[2].X, temp[1].Y - temp[2].Y);
			areaSquared *= e1.X * e1.X + e1.Y * e1.Y;

			// The center is the midpoint of the diagonal from corner 0 to corner 2.
			return new BoundingRectangle2D
			{
				Center = new Vector2D((temp[0].X + temp[2].X) * 0.5f, (temp[0].Y + temp[2].Y) * 0.5f),
				EdgeA = e0,
				EdgeB = e1,
				AreaSquared = areaSquared
			};
		}

		private void FindDxDy(out float dx, out float dy, int i)
		{
			// Edge vector from vertex i to the next, wrapping from the last vertex to the first.
			var nextPt = (i + 1) % _numPoints;
			dx = _points[nextPt].X - _points[i].X;
			dy = _points[nextPt].Y - _points[i].Y;
		}

		private bool FindIntersection(float x1, float y1, float x2, float y2, float a1, float b1, float a2, float b2,
			ref Vector2D intersection)
		{
			float a = x2 - x1;
			float b = y2 - y1;
			float c = a2 - a1;
			float d = b2 - b1;

			// det is the 2D cross product of the two directions; zero means the lines are
			// parallel.
			float det = d * a - c * b;
			if (BfMath.IsZero(det))
			{
				return false;
			}

			// k2 solves (x1,y1)+k2(a,b) = (a1,b1)+m(c,d). Example: line (0,0)→(1,0) and line
			// (2,−1)→(2,1) give det 2, k2 2, intersection (2,0).
			float k2 = (c * (y1 - b1) + d * (a1 - x1)) / det;
			intersection = new Vector2D(x1 + k2 * a, y1 + k2 * b);
			return true;
		}
    }
}
