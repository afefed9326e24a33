/*
 * Models a mutable three-component direction with a length, in-place normalization, copying and a
 * tolerance-based equality test. The default constructor gives (0, 0, 1).
 */
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
  public class Vector : IVector, ICloneable, IComparable
  {
    private double i;
    private double j;
    private double k;

    public double I
    {
      get => this.i;
      set => this.i = value;
    }

    public double J
    {
      get => this.j;
      set => this.j = value;
    }

    public double K
    {
      get => this.k;
      set => this.k = value;
    }

    public double Length => Math.Sqrt(this.I * this.I + this.J * this.J + this.K * this.K);

    public Vector()
    {
      this.I = 0.0;
      this.J = 0.0;
      this.K = 1.0;
    }

    public Vector(double i, double j, double k)
    {
      this.I = i;
      this.J = j;
      this.K = k;
    }

    public Vector(Vector vec)
    {
      this.I = vec.I;
      this.J = vec.J;
      this.K = vec.K;
    }

    /// <summary>
    /// Divides each component by the current length. For example, (3, 0, 4) has length 5 and
    /// becomes (0.6, 0, 0.8). A zero vector divides 0 by 0 and yields NaN components.
    /// </summary>
    public void Normalize()
    {
      double length = this.Length;
      this.I /= length;
      this.J /= length;
      this.K /= length;
    }

    public object Clone() => (object) new Vector(this.i, this.j, this.k);

    /// <summary>
    /// Returns 0 when every component differs by at most 1E-05 and -1 otherwise, so this is an
    /// equality test. An argument that is not a Vector throws NotSupportedException.
    /// </summary>
    public int CompareTo(object obj)
    {
      if (!(obj is Vector))
        throw new NotSupportedException();
      Vector vector = obj as Vector;
      return Math.Abs(vector.I - this.i) > 1E-05 || Math.Abs(vector.J - this.j) > 1E-05 || Math.Abs(vector.K - this.k) > 1E-05 ? -1 : 0;
    }
  }
}
