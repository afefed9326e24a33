/*
 * Wraps a PCDLRN SET_ACTIVE_TIP command whose only field is the tip name in REF_ID index 0, read
 * by fromPcdmisCommand and written by toPcdmisCommand; CreateCommand adds a new command and writes
 * the name into it.
 */
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class TipData : Element
    {
        public string TipName { get; set; }

        public TipData() : base()
        {
        }

        public TipData(PCDLRN.Command cmd)
        {
            // The return value is ignored, so a command of another type leaves TipName null.
            fromPcdmisCommand(cmd);
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.SET_ACTIVE_TIP)
                return false;
            TipName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.SET_ACTIVE_TIP)
                return false;
            cmd.PutText(this.TipName, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Created as SET_ACTIVE_TIP so that the type check in toPcdmisCommand passes.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.SET_ACTIVE_TIP, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

    }
}
