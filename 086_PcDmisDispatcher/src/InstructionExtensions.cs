/*
 * Converts instruction coordinates from millimetres to inches in place by dividing each axis by
 * 25.4. Move destinations are divided one field at a time, while measure, manual and scan points
 * get their locations replaced by new vector objects.
 */
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using PcDmisDispatcher.Extensions;

namespace PcDmisDispatcher
{
    public static class InstructionExtensions
    {
        /// <summary>
        /// Millimetres per inch; for example 50.8 mm becomes 2.0 in.
        /// </summary>
        private const double MmInInch = 25.4;
        
        /// <summary>
        /// Each call divides again, so converting the same instruction twice scales it by 1/25.4
        /// twice.
        /// </summary>
        public static void ToInch(this SdcMoveAbsolute moveAbsolute)
        {
            moveAbsolute.Destination.X /= MmInInch;
            moveAbsolute.Destination.Y /= MmInInch;
            moveAbsolute.Destination.Z /= MmInInch;
        }

        public static void ToInch(this SdcMeasurePoint measurePoint)
        {
            ISdcVector3 position = measurePoint.NominalSurfacePoint.Location;
            // Builds a new vector instead of editing the old one, then assigns it back as the
            // location.
            SdcVector3 convertedPosition = new SdcVector3()
            {
                Data = new[] { position.X() / MmInInch, position.Y() / MmInInch, position.Z() / MmInInch }
            };
            measurePoint.NominalSurfacePoint.Location = convertedPosition;
        }

        public static void ToInch(this SdcManualMeasurePoint manualMeasurePoint)
        {
            ISdcVector3 position = manualMeasurePoint.NominalSurfacePoint.Location;
            SdcVector3 convertedPosition = new SdcVector3()
            {
                Data = new[] { position.X() / MmInInch, position.Y() / MmInInch, position.Z() / MmInInch }
            };
            manualMeasurePoint.NominalSurfacePoint.Location = convertedPosition;
        }

        public static void ToInch(this SdcScanPoints scanPoints)
        {
            // Each nominal point gets its own converted location; an empty list changes nothing.
            foreach (ISdcSurfacePoint point in scanPoints.NominalSurfacePoints)
            {
                ISdcVector3 position = point.Location;
                SdcVector3 convertedPosition = new SdcVector3(position.X() / MmInInch, position.Y() / MmInInch, position.Z() / MmInInch);
                point.Location = convertedPosition;
            }
        }
    }
}
