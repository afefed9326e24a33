/*
 * Represents the end of a WHILE loop as a control-pair element with mode ENDWHILE and command type
 * ENDWHILE_COMMAND. The parameterless constructor sets the mode, and the Command constructor then
 * runs the base read, which succeeds only if the mode is still ENDWHILE afterwards. CreateCommand
 * adds the command and runs the write step, which writes nothing and only checks the mode. Copying
 * and comparison go through the base class.
 */
using PCDLRN;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class WhileEnd : ControlPairsBase
    {
        public WhileEnd()
        {
            ModeType = Modes.ENDWHILE;
        }

        /// <summary>
        /// The parameterless constructor sets ModeType first; the base read changes it only for a
        /// GOTO or IF_GOTO command.
        /// </summary>
        public WhileEnd(Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public WhileEnd(WhileEnd input)
          : base(input)
        {
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.ENDWHILE_COMMAND };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.ENDWHILE_COMMAND, true);
            // The write result is ignored, so the added command is returned even on a mode
            // mismatch.
            toPcdmisCommand(ref cmd);
            return cmd;
        }
        public override object Clone()
        {
            return new WhileEnd(this);
        }
        public override int CompareTo(object obj)
        {
            // Null and any other type give -1 before the base comparison is reached.
            if (!(obj is WhileEnd))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
        public override bool fromPcdmisCommand(Command cmd)
        {
            // The read fails if the base rejects the command or if the base read left a mode other
            // than ENDWHILE.
            return base.fromPcdmisCommand(cmd) && this.ModeType == Modes.ENDWHILE;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (ModeType != Modes.ENDWHILE)
            {
                return false;
            }

            return true;
        }
    }
}
