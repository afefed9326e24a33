namespace CytaVik.CustomCommands
{
    using CytaVik.Toolkit.MathTools;

    /// <summary>A direction I, J, K of the blade commands; it converts to and from the toolkit's Point3.</summary>
    public class Vector
    {
        public Vector(double i, double j, double k)
        {
            I = i;
            J = j;
            K = k;
        }

        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }

        /// <summary>The length; the vector is made one long when normalize is true (a zero vector stays as it is).</summary>
        public double Normalize(bool normalize)
        {
            double length = System.Math.Sqrt(I * I + J * J + K * K);
            if (normalize && length > 0)
            {
                I /= length;
                J /= length;
                K /= length;
            }
            return length;
        }

        public static implicit operator Point3(Vector v) => new Point3(v.I, v.J, v.K);

        public static implicit operator Vector(Point3 p) => new Vector(p.X, p.Y, p.Z);
    }
}
