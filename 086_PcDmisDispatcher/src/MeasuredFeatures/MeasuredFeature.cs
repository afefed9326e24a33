/*
 * Narrows the base Feature conversion to measured features. Reading accepts only a fixed set of
 * PCDLRN feature types, and writing accepts only commands that report IsMeasuredFeature. Both
 * directions then defer to Feature for the actual work.
 */
using System;
using PcDmisDispatcher.Features;

namespace PcDmisDispatcher.MeasuredFeatures
{
    public class MeasuredFeature : Feature
    {
        public MeasuredFeature() : base()
        {
        }

        public MeasuredFeature(MeasuredFeature feature) : base(feature)
        {
        }

        public override object Clone()
        {
            // Only ID, coordinate type and clones of both points are copied. Any other state keeps
            // the values of a newly constructed MeasuredFeature.
            return new MeasuredFeature{ID = ID, CoordinateType = CoordinateType, TheoPoint = TheoPoint.Clone() as VectorPoint, MeasPoint = MeasPoint.Clone() as VectorPoint};
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Both sides are compared as integers. Any unlisted type returns false without
            // modifying this object.
            if ((int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_CIRCLE &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_CONE &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_CONSTRUCTCYL &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_CYLINDER &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_CYLINDER9999 &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_ELLIPSE &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_POINT &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_POINTPROBE &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_SPHERE &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_SURFACEPOINT &&
                (int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_TORUS)
            {
                return false;
            }

            return base.FromPcdmisCommand(cmd);
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // A command that is not a measured feature is rejected before the base writes
            // anything.
            if (!cmdPcdmis.IsMeasuredFeature)
            {
                return false;
            }

            return base.ToPcdmisCommand(ref cmdPcdmis);
        }
    }
}
