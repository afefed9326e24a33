/*
 * Extension methods that rescale tolerance definitions in place by dividing their linear values by
 * 25.4. A feature control frame walks down to its tolerance section, polar zone and datum
 * reference cells, and the composite frame repeats that walk for each tolerance-datum pair. The
 * leaf methods check their receiver for null, which works because an extension method can be
 * called on a null reference.
 */
using RalvoLio.Models;
using Core.Metrology;
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using PcDmisDispatcher.Interfaces;
using Oreo.Hardware.Models;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

namespace PcDmisDispatcher.Extensions
{
    public static class ToleranceExtensions
    {
        #region Inch
        public static void ToInch(this ISdcASMESizeTolerance size)
        {
            // Nominal size and both limits are scaled together. For example, 25.4 with limits 25.5
            // and 25.3 becomes 1 with limits of about 1.0039 and 0.9961.
            size.NominalSize /= 25.4;
            size.UpperLimit /= 25.4;
            size.LowerLimit /= 25.4;
        }

        public static void ToInch(this ISdcASMEFeatureControlFrame fcf)
        {
            // fcf and its ToleranceDatumPair must be non-null. A null ToleranceSection is allowed
            // because its ToInch returns early.
            fcf.ToleranceDatumPair.ToleranceSection.ToInch();
            if (fcf.ToleranceDatumPair.DatumReferenceCells != null)
            {
                foreach (var dr in fcf.ToleranceDatumPair.DatumReferenceCells)
                {
                    dr.ToInch();
                }
            }
        }

        public static void ToInch(this ISdcASMEToleranceSection toleranceSection)
        {
            if (toleranceSection != null)
            {
                toleranceSection.Tolerance /= 25.4;
                // The polar zone may be null; only its origin is rescaled.
                toleranceSection.PolarZone.ToInch();
                toleranceSection.ProjectedZoneDistance = toleranceSection.ProjectedZoneDistance / 25.4;
                toleranceSection.UnequallyDisposedDistance = toleranceSection.UnequallyDisposedDistance / 25.4;
                toleranceSection.PerUnitExtent1 = toleranceSection.PerUnitExtent1 / 25.4;
                toleranceSection.PerUnitExtent2 = toleranceSection.PerUnitExtent2 / 25.4;
            }
        }

        public static void ToInch(this ISdcPolarToleranceZone polarToleranceZone)
        {
            if (polarToleranceZone != null)
            {
                var point = polarToleranceZone.Origin;
                var point2 = new Point3()
                {
                    X = point.ToRalvoLioPoint3().X / 25.4,
                    Y = point.ToRalvoLioPoint3().Y / 25.4,
                    Z = point.ToRalvoLioPoint3().Z / 25.4
                };
                polarToleranceZone.Origin = (ISdcVector3)point2.ToSchema();
            }
        }

        public static void ToInch(this ISdcASMECompositeFeatureControlFrame compFCF)
        {
            
            // ToleranceDatumPairs must be non-null. Each pair gets the same section and datum-cell
            // scaling as a single frame.
            foreach (var pair in compFCF.ToleranceDatumPairs)
            {
                pair.ToleranceSection.ToInch();
                if (pair.DatumReferenceCells != null)
                {
                    foreach (var dr in pair.DatumReferenceCells)
                    {
                        dr.ToInch();
                    }
                }
            }
        }

        public static void ToInch(this ISdcASMEDatumReferenceCell datumReferenceCell)
        {
            if (datumReferenceCell != null)
            {
                // Only the specified boundary is scaled on a datum reference cell.
                datumReferenceCell.SpecifiedBoundary = datumReferenceCell.SpecifiedBoundary / 25.4;
            }
        }
        #endregion
    }
}
