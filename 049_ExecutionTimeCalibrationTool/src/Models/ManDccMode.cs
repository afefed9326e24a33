/*
 * Maps a manual/DCC mode command in a part program to a ModeTypeEnum value and back:
 * fromPcdmisCommand reads the toggle, toPcdmisCommand writes it, and CreateCommand appends a new
 * command and fills it.
 */
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ManDccMode : Element
    {
        public ModeTypeEnum Mode { get; set; }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>()
                {
                    PCDLRN.OBTYPE.MAN_DCC_MODE
                };
            }
        }

        public ManDccMode()
        {

        }

        public ManDccMode(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public ManDccMode(ModeTypeEnum mode)
        {
            Mode = mode;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.MAN_DCC_MODE)
                return false;

            int modeEnum = Convert.ToInt32(cmd.GetToggleString(PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0));
            // Only an exact MANUAL value gives MANUAL, and any other number reads as DCC.
            // Convert.ToInt32 throws on non-numeric text, and nothing here catches that exception.
            Mode = (modeEnum == (int)ModeTypeEnum.MANUAL) ? ModeTypeEnum.MANUAL : ModeTypeEnum.DCC;
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.MAN_DCC_MODE)
                return false;

            // Writes the integer value of the enum, choosing MANUAL for any Mode that is not DCC.
            cmd.SetToggleString((Mode == ModeTypeEnum.DCC ? (int)ModeTypeEnum.DCC : (int)ModeTypeEnum.MANUAL), PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);
            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The result of the write is not checked; the new command is returned either way.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.MAN_DCC_MODE, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new ManDccMode(Mode);
        }

        /// <summary>
        /// Two ManDccMode objects compare equal when their Mode matches; otherwise -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ManDccMode))
                return -1;

            return Mode == ((ManDccMode)obj).Mode ? 0 : -1;
        }
    }
}
