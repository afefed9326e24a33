/*
 * Represents a loop end as an element with no settings of its own. Reading and writing only check
 * that the command is LOOP_END, and creation adds such a command to the part program.
 */
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class EndLoop : Element
    {
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.LOOP_END };
            }
        }

        private string id = string.Empty;
        public EndLoop() { }

        /// <summary>
        /// The result of fromPcdmisCommand is ignored, so a command of another type still produces
        /// an element.
        /// </summary>
        public EndLoop(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public EndLoop(EndLoop endLoop)
        {
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.LOOP_END)
                return false;
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.LOOP_END)
                return false;
            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.LOOP_END, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new EndLoop(this);
        }

        /// <summary>
        /// id is private and nothing in this class assigns it, so it stays empty. Equality
        /// therefore holds only when the other element's ID matches an empty string, compared
        /// case-insensitively.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is EndLoop)
            {
                EndLoop objEndLoop = obj as EndLoop;
                if (string.Compare(id, objEndLoop.ID, true) == 0)
                    return 0;
            }
            return -1;
        }
    }
}
