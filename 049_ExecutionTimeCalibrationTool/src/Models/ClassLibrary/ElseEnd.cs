/*
 * Represents the end of an ELSE block as a control-pair element whose mode is ENDELSE and whose
 * command type is END_ELSE_COMMAND. Reading calls the base parse and then requires the mode to
 * still be ENDELSE. Creating adds the command to the part program and runs the write step, which
 * only checks the mode and writes no fields. Clone and CompareTo rely on the base class for the
 * shared state.
 */
using ExecutionTimeCalibrationTool.Models;
using PCDLRN;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models.ClassLibrary
{
    public class ElseEnd : ControlPairsBase
    {
        public ElseEnd()
        {
            ModeType = Modes.ENDELSE;
        }

        /// <summary>
        /// The parameterless constructor sets ModeType first; the base read changes it only for a
        /// GOTO or IF_GOTO command.
        /// </summary>
        public ElseEnd(Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public ElseEnd(ElseEnd input)
          : base(input)
        { }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.END_ELSE_COMMAND };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.END_ELSE_COMMAND, true);
            // The write outcome is not checked; the added command is returned whatever ModeType
            // holds.
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new ElseEnd(this);
        }
        public override int CompareTo(object obj)
        {
            // Any object that is not an ElseEnd, including null, compares as -1.
            if (!(obj is ElseEnd))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
        public override bool fromPcdmisCommand(Command cmd)
        {
            // The mode test runs after the base read, so it sees whatever mode that read left
            // behind.
            return base.fromPcdmisCommand(cmd) && this.ModeType == Modes.ENDELSE;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (ModeType != Modes.ENDELSE)
            {
                return false;
            }

            return true;
        }
    }
}
