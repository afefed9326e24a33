/*
 * Stands for an ELSE command in the control-pair family. The parameterless constructor sets
 * ModeType to ELSE, and reading succeeds only when the base parse succeeds and ModeType is still
 * ELSE afterwards. CreateCommand adds an ELSE_COMMAND and calls the write step, which writes no
 * fields and only reports whether ModeType is ELSE. Copies are made through the base copy
 * constructor.
 */
using ExecutionTimeCalibrationTool.Models;
using PCDLRN;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models.ClassLibrary
{
    public class Else : ControlPairsBase
    {
        public Else()
        {
            ModeType = Modes.ELSE;
        }

        /// <summary>
        /// The parameterless constructor sets ModeType first; the base read changes it only for a
        /// GOTO or IF_GOTO command.
        /// </summary>
        public Else(Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public Else(Else input)
          : base(input)
        { }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.ELSE_COMMAND };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.ELSE_COMMAND, true);
            // The write result is discarded, so a mode mismatch still returns the freshly added
            // command.
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // A false from the base, or a mode changed by the base read, makes the whole read
            // fail.
            return base.fromPcdmisCommand(cmd) && this.ModeType == Modes.ELSE;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (ModeType != Modes.ELSE)
            {
                return false;
            }

            return true;
        }

        public override object Clone()
        {
            return new Else(this);
        }

        public override int CompareTo(object obj)
        {
            // Null and every other type return -1 without reaching the base comparison.
            if (!(obj is Else))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }
}
