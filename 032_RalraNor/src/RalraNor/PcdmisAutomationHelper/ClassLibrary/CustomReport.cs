/*
 * Holds the settings of a PCDLRN HYPER_CUSTOM command: ID, file name, section index and an ordered
 * list of source-expression parameters. fromPcdmisCommand fills these from a live command and
 * toPcdmisCommand writes them back; each wraps its PCDLRN calls so that any exception becomes a
 * false return. CreateCommand adds a new HYPER_CUSTOM command to a part program and fills it.
 * CompareTo treats two reports as either equal (0) or different (-1).
 */
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class CustomReport : Element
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
        
        /// <summary>
        /// Stays -1 until it is set or read from a command.
        /// </summary>
        private int sectionIndex = -1;
        public int SectionIndex
        {
            get { return sectionIndex; }
            set { sectionIndex = value; }
        }

        private CommandParams param;
        public CommandParams Params
        {
            get { return param; }
            set { param = value; }
        }

        public CustomReport()
        {
            param = new CommandParams();
        }

        public CustomReport(PCDLRN.Command cmd)
        {
            // param must exist before fromPcdmisCommand runs, because that method clears and
            // refills it.
            param = new CommandParams();
            fromPcdmisCommand(cmd);
        }

        public CustomReport(CustomReport input)
        {
            id = input.ID;
            filename = input.Filename;
            sectionIndex = input.SectionIndex;
            // Cloned so the copy can change its parameters without affecting the source.
            param = input.param.Clone() as CommandParams;
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.HYPER_CUSTOM }; }
        }

        public override object Clone()
        {
            return new CustomReport(this);
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.HYPER_CUSTOM, true);
            if (cmdPcdmis != null)
            {
                toPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.HYPER_CUSTOM)
                return false;
            try
            {
                id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
                filename = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
                // Convert.ToInt32 throws on non-numeric text such as "" or "abc"; the catch then
                // returns false, with id and filename already overwritten and param untouched.
                sectionIndex = Convert.ToInt32(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SECTION_INDEX, 0));

                int count = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR);
                // Cleared only after the scalar fields are read, so a failure above keeps the old
                // parameters; positions are 1-based, so a count of 2 reads SRC_EXPR 1 and 2.
                param.Clear();
                for (int i = 1; i <= count; i++)
                {
                    param.Add(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, i));
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                cmd.PutText(id, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
                cmd.PutText(filename, PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
                // The section index is written back as text, the same form in which
                // fromPcdmisCommand parses it.
                cmd.PutText(sectionIndex.ToString(), PCDLRN.ENUM_FIELD_TYPES.SECTION_INDEX, 0);
                int index = 1;
                // Parameter i of the list goes to SRC_EXPR index i+1, matching the 1-based read.
                foreach (string retData in param)
                {
                    cmd.PutText(retData, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, index);
                    index++;
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            // A non-CustomReport argument throws NotSupportedException instead of returning -1.
            if (!(obj is CustomReport))
                throw new NotSupportedException();
            CustomReport cchk = obj as CustomReport;
            // ID and filename compare case-sensitively with string.CompareTo, while parameters
            // compare ignoring case through CommandParams.CompareTo.
            if (ID.CompareTo(cchk.ID) != 0 || filename.CompareTo(cchk.filename) != 0 ||
                sectionIndex != cchk.sectionIndex || param.CompareTo(cchk.param) == -1)
                return -1;
            return 0;
        }
    }
}
