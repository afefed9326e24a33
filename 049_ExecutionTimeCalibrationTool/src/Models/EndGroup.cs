/*
 * Stands for a group-end command, which has no fields of its own. Conversion only checks that the
 * command type is EW_GROUP_END, creation adds such a command to the part program, and any two
 * EndGroup objects compare equal.
 */
#region

using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

#endregion

namespace ExecutionTimeCalibrationTool.Models
{
    public class EndGroup : Element
    {
        #region Overrides of Element

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> {OBTYPE.EW_GROUP_END};

        #endregion

        #region Implementation of IPCDCommandConvertable

        public EndGroup()
        {
        }

        public EndGroup(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// There is no state to copy, and ID and UID stay unset.
        /// </summary>
        public EndGroup(EndGroup endGroup)
        {
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.EW_GROUP_END) return false;
            return true;
        }

        /// <summary>
        /// Nothing is written; true only confirms the command type.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.EW_GROUP_END) return false;
            return true;
        }

        #endregion

        #region Implementation of IPCDCommandCreatable

        public override Command CreateCommand(PartProgram partProgram)
        {
            var commandEndGroup = partProgram.Commands.Add(OBTYPE.EW_GROUP_END, true);
            toPcdmisCommand(ref commandEndGroup);
            return commandEndGroup;
        }

        #endregion

        #region Implementation of ICloneable

        public override object Clone()
        {
            return new EndGroup(this);
        }

        #endregion

        #region Implementation of IComparable

        public override int CompareTo(object obj)
        {
            // Null or another type gives -1, and every EndGroup equals every other.
            if (!(obj is EndGroup)) return -1;

            return 0;
        }

        #endregion
    }
}
