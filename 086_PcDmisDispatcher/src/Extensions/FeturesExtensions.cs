/*
 * Extension methods that rescale schema feature objects in place from millimetres to inches by
 * dividing position coordinates and length-like sizes by 25.4. Every overload follows the same
 * steps: read the feature's position or centre, convert it to a Point3 with each axis divided,
 * convert back with ToSchema and assign it, then divide the feature's lengths or diameters.
 * Nothing marks a feature as converted, so a second call divides again.
 */
using RalvoLio.Models;
using Oreo.Hardware.Models;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.coordinatesystem.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
using Core.Metrology;

namespace PcDmisDispatcher.Extensions
{
    public static class FeturesExtensions
    {
        #region INCH
        public static void ToInch(this SdcPlane plane)
        {
            var point = plane.Position;
            // The source point is converted once per axis to build the scaled Point3. For example,
            // a position of (25.4, 50.8, 0) becomes (1, 2, 0).
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            // Only the position is rescaled; the plane's orientation is not touched.
            plane.Position = (ISdcVector3)point2.ToSchema();
        }

        public static void ToInch(this SdcDerivedLine line)
        {
            var point = line.Center;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            line.Center = (ISdcVector3)point2.ToSchema();
            // Length is divided in place, so a 101.6 long line becomes 4 long.
            line.Length /= 25.4;
        }

        public static void ToInch(this SdcSurfaceLine surfaceLine)
        {
            var point = surfaceLine.Center;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            surfaceLine.Center = (ISdcVector3)point2.ToSchema();
            // Same steps as the derived-line overload: centre and length scaled.
            surfaceLine.Length /= 25.4;
        }

        public static void ToInch(this SdcCircle circle)
        {
            var point = circle.Position;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            circle.Position = (ISdcVector3)point2.ToSchema();
            // Diameter is scaled along with the position, so 12.7 becomes 0.5.
            circle.Diameter /= 25.4;
        }

        public static void ToInch(this SdcEllipse ellipse)
        {
            var point = ellipse.Position;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            ellipse.Position = (ISdcVector3)point2.ToSchema();
            // Both diameters are divided by the same factor, so the ratio of major to minor is
            // unchanged.
            ellipse.MajorDiameter /= 25.4;
            ellipse.MinorDiameter /= 25.4;
        }

        public static void ToInch(this SdcCylinder cylinder)
        {
            var point = cylinder.Center;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            cylinder.Center = (ISdcVector3)point2.ToSchema();
            // Length and diameter shrink by the same factor, so a 50.8 by 25.4 cylinder becomes 2
            // by 1.
            cylinder.Length /= 25.4;
            cylinder.Diameter /= 25.4;
        }

        public static void ToInch(this SdcSphere sphere)
        {
            var point = sphere.Position;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            sphere.Position = (ISdcVector3)point2.ToSchema();
            // Diameter is scaled with the position, so 25.4 becomes 1.
            sphere.Diameter /= 25.4;
            
        }

        public static void ToInch(this SdcWidth width)
        {
            var point = width.Center;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            width.Center = (ISdcVector3)point2.ToSchema();
            // Size is scaled like the centre, so 6.35 becomes 0.25.
            width.Size /= 25.4;
        }

        public static void ToInch(this SdcCone cone)
        {
            var point = cone.Center;
            var point2 = new Point3()
            {
                X = point.ToRalvoLioPoint3().X / 25.4,
                Y = point.ToRalvoLioPoint3().Y / 25.4,
                Z = point.ToRalvoLioPoint3().Z / 25.4
            };
            cone.Center = (ISdcVector3)point2.ToSchema();

            cone.Length /= 25.4;
            // Only Length and SizeAtCenter are divided; no other cone member is changed here.
            cone.SizeAtCenter /= 25.4;
        }
        #endregion
    }
}
