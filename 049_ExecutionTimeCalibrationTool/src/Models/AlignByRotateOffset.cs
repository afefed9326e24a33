/*
 * Models a rotate-offset alignment step: an axis and an angle offset, with an optional expression
 * for the angle, that can be read from or written to a PCDLRN command of type ROTATEOFF_ALIGN.
 * CreateCommand appends a new command of that type to a part program and fills it through
 * toPcdmisCommand, while fromPcdmisCommand reads one back. Both conversion methods return false
 * for a command of any other type and change nothing.
 */
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class AlignByRotateOffset : AlignAction
    {
        private AxisType axisRotatedAbout = AxisType.ZPLUS;
        private double offsetAngle;

        public AxisType AxisRotatedAbout
        {
            get { return axisRotatedAbout; }
            set { axisRotatedAbout = value;}
        }

        public double OffsetAngle
        {
            get { return offsetAngle; }
            set {offsetAngle = value;}
        }
        public string OffsetAngleString { get; set; }
        public AlignByRotateOffset()
        {
            this.axisRotatedAbout = AxisType.ZPLUS;
            this.offsetAngle = 0.0d;
        }
        public AlignByRotateOffset(AxisType axisRotatedAbout, double offset)
        {
            this.axisRotatedAbout = axisRotatedAbout;
            this.offsetAngle = offset;
        }
        public AlignByRotateOffset(AlignByRotateOffset rotateOffsetAlign)
        {
            this.axisRotatedAbout = rotateOffsetAlign.AxisRotatedAbout;
            this.offsetAngle = rotateOffsetAlign.OffsetAngle;
            this.OffsetAngleString = rotateOffsetAlign.OffsetAngleString;
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.ROTATEOFF_ALIGN)
                return false;
            this.axisRotatedAbout = (AxisType)cmd[PCDLRN.ENUM_FIELD_TYPES.AXIS, 0];
            // TryParse sets offsetAngle to 0 when the text is not a number, and its result is
            // ignored, so unparsable text reads as a zero offset. The raw expression is kept
            // separately on the next line.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0), out this.offsetAngle);
            this.OffsetAngleString = cmd.GetExpression(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0);
            return true;
        }
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.ROTATEOFF_ALIGN)
                return false;
            cmd.SetToggleString((int)this.axisRotatedAbout, PCDLRN.ENUM_FIELD_TYPES.AXIS, 0);
            cmd.PutText(offsetAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0);
            // The numeric text is written first, and the expression is written only when one is
            // set, so an empty OffsetAngleString leaves the plain number in the command.
            if (!String.IsNullOrEmpty(this.OffsetAngleString))
            {
                cmd.SetExpression(this.OffsetAngleString.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0);
            }
            return true;
        }
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command command = partProgram.Commands.Add(PCDLRN.OBTYPE.ROTATEOFF_ALIGN, true);
            this.toPcdmisCommand(ref command);
            return command;
        }
        public override object Clone()
        {
            return new AlignByRotateOffset(this);
        }
        /// <summary>
        /// Returns 0 only for another AlignByRotateOffset with the same axis, an angle within 1e-5
        /// and an expression that is equal ignoring case. Every other case, including a different
        /// type, gives -1, so this works as an equality test rather than an ordering.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if ((obj is AlignByRotateOffset))
            {
                AlignByRotateOffset align = obj as AlignByRotateOffset;
                if (this.axisRotatedAbout == align.AxisRotatedAbout)
                {
                    if (Math.Abs(this.offsetAngle - align.OffsetAngle) < 1e-5)
                    {
                        if (String.Compare(this.OffsetAngleString, align.OffsetAngleString, true) == 0)
                        {
                            return 0;
                        }
                    }
                }
                return -1;
            }
            return -1;
        }
    }
}
