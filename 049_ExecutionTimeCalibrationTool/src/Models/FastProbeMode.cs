/*
 * Maps a fast-probe-mode command to an element with a single on/off Mode. Mode is read from and
 * written to the command's ONOFF_TYPE toggle at index 0, and creation adds a new
 * FASTPROBEMODE_COMMAND to a part program and fills it.
 */
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class FastProbeMode : Element
    {
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.FASTPROBEMODE_COMMAND };
            }
        }

        public FastProbeModeEnum Mode { get; set; }

        public FastProbeMode()
        {
        }

        /// <summary>
        /// The false return for a command of another type is ignored, which leaves Mode at the
        /// enum's zero value.
        /// </summary>
        public FastProbeMode(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public FastProbeMode(FastProbeModeEnum mode)
        {
            Mode = mode;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.FASTPROBEMODE_COMMAND)
                return false;
            // Convert.ToInt32 throws if the toggle text is not a whole number. Any number other
            // than ON's value is read as OFF.
            if (Convert.ToInt32(cmd.GetToggleString(PCDLRN.ENUM_FIELD_TYPES.ONOFF_TYPE, 0)) == (int)FastProbeModeEnum.ON)
                Mode = FastProbeModeEnum.ON;
            else
                Mode = FastProbeModeEnum.OFF;
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.FASTPROBEMODE_COMMAND)
                return false;
            // Any Mode other than ON, including an undefined enum value, is written as OFF's
            // number.
            cmd.SetToggleString((int)(Mode == FastProbeModeEnum.ON ? FastProbeModeEnum.ON : FastProbeModeEnum.OFF), PCDLRN.ENUM_FIELD_TYPES.ONOFF_TYPE, 0);
            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.FASTPROBEMODE_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Builds a new element through the mode constructor, copying only Mode.
        /// </summary>
        public override object Clone()
        {
            return new FastProbeMode(Mode);
        }

        public override int CompareTo(object obj)
        {
            // Two FastProbeMode instances compare equal when their Mode matches; otherwise -1.
            if (!(obj is FastProbeMode))
                return -1;
            return Mode == ((FastProbeMode)obj).Mode ? 0 : -1;
        }
    }
}
