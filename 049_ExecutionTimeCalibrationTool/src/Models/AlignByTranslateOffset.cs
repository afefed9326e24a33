/*
 * Models a translate-offset alignment step, an axis plus a distance, mapped to and from a PCDLRN
 * TRANSOFF_ALIGN command. The distance is written either as a plain number or, when UseExpression
 * is set, as OffsetDistanceExpression. Reading fills only the axis and the numeric distance.
 * CreateCommand appends the command to a part program and fills it through toPcdmisCommand.
 */
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class AlignByTranslateOffset : AlignAction
    {
        private NormalAxisType axisTranslatedAlong = NormalAxisType.ZAXIS;
        private double offsetDistance;
        public NormalAxisType AxisTranslatedAlong
        {
            get { return axisTranslatedAlong;}
            set { axisTranslatedAlong = value;}
        }

        public double OffsetDistance
        {
            get { return offsetDistance;}
            set {offsetDistance = value;}
        }
        /// <summary>
        /// Only written to the command when UseExpression is true; it is not read back.
        /// </summary>
        public string OffsetDistanceExpression { get; set; }
        /// <summary>
        /// Chooses which form toPcdmisCommand writes for the offset. It is false by default, so a
        /// new instance writes the number.
        /// </summary>
        public Boolean UseExpression { get; set; }
        public AlignByTranslateOffset()
        {
            this.axisTranslatedAlong = NormalAxisType.ZAXIS;
            this.offsetDistance = 0.0d;
        }
        public AlignByTranslateOffset(NormalAxisType axisTranslatedAlong, double offset)
        {
            this.axisTranslatedAlong = axisTranslatedAlong;
            this.offsetDistance = offset;
        }
        public AlignByTranslateOffset(AlignByTranslateOffset translateOffsetAlign)
        {
            this.axisTranslatedAlong = translateOffsetAlign.AxisTranslatedAlong;
            this.offsetDistance = translateOffsetAlign.OffsetDistance;
            this.OffsetDistanceExpression = translateOffsetAlign.OffsetDistanceExpression;
            this.UseExpression = translateOffsetAlign.UseExpression;
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.TRANSOFF_ALIGN)
                return false;
            this.axisTranslatedAlong = (NormalAxisType)cmd[PCDLRN.ENUM_FIELD_TYPES.AXIS, 0];
            // A non-numeric offset text leaves offsetDistance at 0, because TryParse zeroes its
            // out argument on failure and its result is not checked. UseExpression keeps whatever
            // value it had.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0),out this.offsetDistance);
            return true;
        }
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.TRANSOFF_ALIGN)
                return false;
            cmd.SetToggleString((int)this.axisTranslatedAlong, PCDLRN.ENUM_FIELD_TYPES.AXIS, 0);
            // Exactly one of the two forms is written. For example, with UseExpression true and
            // OffsetDistance 2.5, the command gets the expression and 2.5 is not sent.
            if (this.UseExpression)
                cmd.SetExpression(this.OffsetDistanceExpression, PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0);
            else
                cmd.PutText(this.offsetDistance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0);
            return true;
        }
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command command = partProgram.Commands.Add(PCDLRN.OBTYPE.TRANSOFF_ALIGN, true);
            this.toPcdmisCommand(ref command);
            return command;
        }
        public override object Clone()
        {
            return new AlignByTranslateOffset(this);
        }
        /// <summary>
        /// Matches another AlignByTranslateOffset with the same axis and distances within 1e-5; for
        /// example, 2.000001 and 2.000004 match. The expression and UseExpression are not compared,
        /// and any mismatch gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if ((obj is AlignByTranslateOffset))
            {
                AlignByTranslateOffset align = obj as AlignByTranslateOffset;
                if (axisTranslatedAlong == align.AxisTranslatedAlong)
                {
                    if (Math.Abs(this.OffsetDistance - align.OffsetDistance) < 1e-5)
                    {
                        return 0;
                    }
                }
                return -1;
            }
            return -1;
        }
    }
}
