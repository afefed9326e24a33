/*
 * Sits between the shared feature data in Feature and the concrete measured classes. It restricts
 * reading to the measured command types and writing to commands flagged as measured features, then
 * hands the actual field transfer to the base class. Its Clone copies only the shared fields.
 */
using System;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredFeature : Feature
    {
        public MeasuredFeature() : base()
        {
        }

        public MeasuredFeature(MeasuredFeature feature) : base(feature)
        {
        }

        /// <summary>
        /// Builds a plain MeasuredFeature, so a clone made here loses any subclass type. Each
        /// subclass in this library overrides Clone to avoid that.
        /// </summary>
        public override object Clone()
        {
            MeasuredFeature clone = new MeasuredFeature();
            clone.ID = this.ID;
            clone.CoordinateType = this.CoordinateType;
            clone.TheoPoint = this.TheoPoint.Clone() as VectorPoint;
            clone.MeasPoint = this.MeasPoint.Clone() as VectorPoint;
            return clone;
        }
        public override bool fromPcdmisCommand(Command cmd)
        {
            // Accepts the eleven measured command types listed. Anything else returns false
            // without reading any fields.
            if (cmd.Type != OBTYPE.MEASURED_POINT &&
                cmd.Type != OBTYPE.MEASURED_LINE &&
                cmd.Type != OBTYPE.MEASURED_PLANE &&
                cmd.Type != OBTYPE.MEASURED_CIRCLE &&
                cmd.Type != OBTYPE.MEASURED_ROUND_SLOT &&
                cmd.Type != OBTYPE.MEASURED_SQUARE_SLOT &&
                cmd.Type != OBTYPE.MEASURED_CYLINDER &&
                cmd.Type != OBTYPE.MEASURED_CONE &&
                cmd.Type != OBTYPE.MEASURED_SPHERE &&
                cmd.Type != OBTYPE.MEASURED_TORUS &&
                cmd.Type != OBTYPE.MEASURED_SET)
                return false;
            else
                return base.fromPcdmisCommand(cmd);
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            // Checks the command's own measured-feature flag rather than a list of types.
            if (!cmdPcdmis.IsMeasuredFeature)
                return false;
            else
                return base.toPcdmisCommand(ref cmdPcdmis);
        }
    }
}
