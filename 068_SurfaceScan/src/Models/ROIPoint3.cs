/*
 * Copies a Point3's three coordinates into editable values that raise PropertyChanged, carrying
 * the property name, on every set, even when the value is unchanged. toPoint3 turns the current
 * values back into a Point3.
 */
namespace SurfaceScan.Models
{
    using System.ComponentModel;
    using CytaVik.Toolkit.MathTools;

    /// <summary>The centre of the region as the dialog edits it: X, Y, Z that tell when they change.</summary>
    public class ROIPoint3 : INotifyPropertyChanged
    {
        private double x;
        private double y;
        private double z;

        public ROIPoint3(Point3 point)
        {
            x = point.X;
            y = point.Y;
            z = point.Z;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public double X { get => x; set { x = value; Changed(nameof(X)); } }
        public double Y { get => y; set { y = value; Changed(nameof(Y)); } }
        public double Z { get => z; set { z = value; Changed(nameof(Z)); } }

        /// <summary>
        /// Builds a new Point3 from the fields as they are now.
        /// </summary>
        public Point3 toPoint3()
        {
            return new Point3(x, y, z);
        }

        private void Changed(string name)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }
    }
}
