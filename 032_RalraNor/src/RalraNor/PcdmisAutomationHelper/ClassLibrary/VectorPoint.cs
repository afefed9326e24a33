/*
 * Pairs a point with a direction vector; the default is the origin with direction (0, 0, 1). The
 * Point-and-Vector constructor and Clone both take their parts through the inputs' Clone methods
 * rather than storing the passed instances. CompareTo returns 0 when both the point and the vector
 * compare equal and -1 otherwise, and throws NotSupportedException for any other argument type.
 */
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
  public class VectorPoint : IVectorPoint, ICloneable, IComparable
  {
    private IPoint point;
    private IVector vector;

    public IPoint Point
    {
      get => this.point;
      set => this.point = value;
    }

    public IVector Vector
    {
      get => this.vector;
      set => this.vector = value;
    }

    public VectorPoint()
    {
      this.point = (IPoint) new Point(0.0, 0.0, 0.0);
      this.vector = (IVector) new Vector(0.0, 0.0, 1.0);
    }

    public VectorPoint(double x, double y, double z, double i, double j, double k)
    {
      this.point = (IPoint) new Point(x, y, z);
      this.vector = (IVector) new Vector(i, j, k);
    }

    public VectorPoint(Point pt, Vector vec = null)
    {
      this.point = (IPoint) (pt.Clone() as Point);
      // A missing vector defaults to (0, 0, 1), matching the parameterless constructor.
      if (vec == null)
        this.vector = (IVector) new Vector(0.0, 0.0, 1.0);
      else
        this.vector = (IVector) (vec.Clone() as Vector);
    }

    /// <summary>
    /// Clone and CompareTo cast to the concrete Point and Vector classes, so they require those
    /// types rather than other IPoint or IVector implementations.
    /// </summary>
    public object Clone() => (object) new VectorPoint((Point) (this.point as Point).Clone(), (Vector) (this.vector as Vector).Clone());

    public int CompareTo(object obj)
    {
      if (!(obj is VectorPoint))
        throw new NotSupportedException();
      VectorPoint vectorPoint = obj as VectorPoint;
      return (this.point as Point).CompareTo(vectorPoint.Point) != 0 || (this.vector as Vector).CompareTo(vectorPoint.vector) != 0 ? -1 : 0;
    }
  }
}
