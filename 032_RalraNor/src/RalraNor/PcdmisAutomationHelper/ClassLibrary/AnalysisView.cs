/*
 * Mirrors a PCDLRN ANALYSIS_VIEW command as an ordered list of reference-ID strings. Data comes in
 * through fromPcdmisCommand, which reads every REF_ID field of a live command into the list, or
 * through the copy constructor. CreateCommand adds a new ANALYSIS_VIEW command to a part program
 * and writes the list into it with toPcdmisCommand. CompareTo works as an equality test: it
 * returns 0 for equal lists and -1 otherwise.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AnalysisView : Element
    {
        /// <summary>
        /// Ordered REF_ID texts; list position 0 maps to field index 1 on the command.
        /// </summary>
        private List<string> command;
        public List<string> Command
        {
            get { return command; }
            set { command = value; }
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.ANALYSIS_VIEW }; }
        }

        public AnalysisView()
        {
            command = new List<string>();
        }

        public AnalysisView(PCDLRN.Command cmd)
        {
            command = new List<string>();
            // The return value is ignored, so a command of another type, or a failed read, leaves
            // the list empty.
            fromPcdmisCommand(cmd);
        }

        public AnalysisView(AnalysisView input)
        {
            command = new List<string>();
            // The strings go into a new list, so the clone and the source never share one List
            // instance.
            foreach (string cmd in input.Command)
                command.Add(cmd);
        }

        public override object Clone()
        {
            return new AnalysisView(this);
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.ANALYSIS_VIEW, true);
            // If Add yields null, no fields are written and the caller receives null.
            if (cmdPcdmis != null)
            {
                toPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.ANALYSIS_VIEW)
                return false;
            try
            {
                // Field indices are 1-based here, so a count of 3 reads indices 1, 2 and 3.
                int count = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.REF_ID);
                List<string> newcommand = new List<string>();
                for (int i = 1; i <= count; i++)
                {
                    newcommand.Add(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, i));
                }
                // The list is replaced only after every read succeeds, so an exception leaves the
                // previous contents in place.
                command = newcommand;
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
                // Writes mirror the read: list item 0 goes to REF_ID index 1, item 1 to index 2,
                // and so on.
                int index = 1;
                foreach (string c in this.Command)
                {
                    cmd.PutText(c, PCDLRN.ENUM_FIELD_TYPES.REF_ID, index);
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
            // A non-AnalysisView argument throws NotSupportedException instead of returning -1.
            if (!(obj is AnalysisView))
                throw new NotSupportedException();
            AnalysisView avchk = obj as AnalysisView;
            // No positive value is ever returned, so this serves as an equality test, not an
            // ordering.
            if (SharedClassLibrary.compareStringList(command, avchk.command) == false)
                return -1;
            return 0;
        }

    }

}
