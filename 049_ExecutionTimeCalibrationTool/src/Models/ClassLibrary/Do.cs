/*
 * Models a DO loop-start command as a control-pair element. The Command constructor runs the base
 * read, and the override accepts that read only if ModeType is still DO. CreateCommand adds a
 * DO_COMMAND to the part program and then runs the write step, which stores nothing and only
 * checks ModeType. Clone goes through the base copy constructor, and CompareTo hands over to the
 * base after a type check.
 */
using ExecutionTimeCalibrationTool.Models;
using PCDLRN;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models.ClassLibrary
{
    public class Do : ControlPairsBase
    {
        public Do()
        {
            ModeType = Modes.DO;
        }

        /// <summary>
        /// The parameterless constructor sets ModeType first; the base read changes it only for a
        /// GOTO or IF_GOTO command.
        /// </summary>
        public Do(Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public Do(Do input)
          : base(input)
        {
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.DO_COMMAND };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.DO_COMMAND, true);
            // The write result is ignored, so the new command is returned even when ModeType is no
            // longer DO.
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new Do(this);
        }
        public override int CompareTo(object obj)
        {
            // Null or any non-Do object gives -1 before the base comparison runs.
            if (!(obj is Do))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
        public override bool fromPcdmisCommand(Command cmd)
        {
            // Both must hold: a command the base rejects fails even if ModeType is DO, and a base
            // read that changed ModeType fails too.
            return base.fromPcdmisCommand(cmd) && this.ModeType == Modes.DO;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (ModeType != Modes.DO)
            {
                return false;
            }

            return true;
        }
    }
}
