/*
 * Models a PCDLRN HYPER_FORM command as an ID, a file name and an ordered parameter list. It
 * follows the same read, write and create path as CustomReport but has no section index. Here
 * fromPcdmisCommand and toPcdmisCommand have no exception handling, so PCDLRN errors propagate to
 * the caller; both return false only on a command type mismatch. CompareTo gives 0 for equal and
 * -1 otherwise.
 */
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class Form : Element
    {
        private string id = string.Empty;
        public override string ID
        {
            get { return id; }
            set { id = value; }
        }

        private string filename = string.Empty;
        public string Filename
        {
            get { return filename; }
            set { filename = value; }
        }

        private CommandParams param;
        public CommandParams Params
        {
            get { return param; }
            set { param = value; }
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.HYPER_FORM }; }
        }

        public Form()
        {
            param = new CommandParams();
        }

        public Form(PCDLRN.Command cmd)
        {
            // param must exist before fromPcdmisCommand clears and refills it.
            param = new CommandParams();
            fromPcdmisCommand(cmd);
        }

        public Form(Form input)
        {
            id = input.ID;
            filename = input.Filename;
            // Cloned so the copy's parameter list is separate from the source's.
            param = input.param.Clone() as CommandParams;
        }

        public override object Clone()
        {
            return new Form(this);
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.HYPER_FORM, true);
            if (cmdPcdmis != null)
            {
                toPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.HYPER_FORM)
                return false;
            id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            filename = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
            // Positions are 1-based, so a count of 3 reads SRC_EXPR 1, 2 and 3.
            int count = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR);
            // Cleared only after the ID and filename reads, so stale entries never mix with new
            // ones.
            param.Clear();
            for (int i = 1; i <= count; i++)
            {
                param.Add(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, i));
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.HYPER_FORM)
                return false;
            cmd.PutText(id, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(filename, PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
            int index = 1;
            // Parameter i goes to SRC_EXPR index i+1, matching the read order.
            foreach (string retData in param)
            {
                cmd.PutText(retData, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, index);
                index++;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is Form))
                return -1;
            Form fchk = obj as Form;
            // ID and filename compare case-sensitively with string.CompareTo and parameters
            // compare case-insensitively; a non-Form argument returns -1 rather than throwing.
            if (ID.CompareTo(fchk.ID) != 0 || filename.CompareTo(fchk.filename) != 0
                || param.CompareTo(fchk.param) == -1)
                return -1;
            return 0;
        }
    }
}
