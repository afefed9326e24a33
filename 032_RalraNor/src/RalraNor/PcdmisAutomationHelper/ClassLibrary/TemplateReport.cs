/*
 * Stores a template-report command's ID, template file name, section index, report mode and list
 * of source expressions, and copies them to and from a PCDLRN.Command. CreateCommand adds a new
 * command and writes the fields into it. fromPcdmisCommand reads them back and returns false if
 * any read throws. Clone makes a copy with its own parameter list, and CompareTo is an equality
 * test over all five values.
 */
using System.Collections.Generic;
using PCDLRN;
using System;
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Report generation using template file
    /// Template file may include logic done in Basic VB(Excel "Macros" Editor)
    /// </summary>
    public class TemplateReport : Element
    {
        private string id = string.Empty;
        private string filename = string.Empty;
        private int sectionIndex = -1;
        private CommandParams param;
        private ReportModeEnum reportMode;

        public override string ID { get => id; set => id = value; }
        public string Filename { get => filename; set => filename = value; }
        public int SectionIndex { get => sectionIndex; set => sectionIndex = value; }
        public CommandParams Params { get => param; set => param = value; }
        public ReportModeEnum ReportMode { get => reportMode; set => reportMode = value; }

        public TemplateReport()
        {
            param = new CommandParams();
        }

        public TemplateReport(PCDLRN.Command cmd)
        {
            param = new CommandParams();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The parameter strings are added to a new CommandParams, so the copy's collection is
        /// separate from the source's.
        /// </summary>
        public TemplateReport(TemplateReport input)
        {
            id = input.ID;
            filename = input.Filename;
            sectionIndex = input.SectionIndex;
            reportMode = input.ReportMode;
            param = new CommandParams();
            foreach (string item in input.Params)
            {
                param.Add(item);
            }
        }

        public override List<OBTYPE> SupportedCommandTypes { get => new List<OBTYPE>() { OBTYPE.HYPER_TEMPLATE }; }

        public override object Clone()
        {
            return new TemplateReport(this);
        }

        public override PCDLRN.Command CreateCommand(PartProgram partProgram)
        {
            PCDLRN.Command r = partProgram.Commands.Add(OBTYPE.HYPER_TEMPLATE, true);
            // Add could fail, return null
            if (r != null)
            {
                toPcdmisCommand(ref r);
            }

            return r;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {

            if (cmd.Type != PCDLRN.OBTYPE.HYPER_TEMPLATE)
            {
                return false;
            }

            // Any exception stops the read and returns false, but fields assigned before the
            // failing call keep their new values. A non-numeric section index, for example, leaves
            // id and filename updated and the old parameters in place, since param.Clear has not
            // yet run.
            try
            {
                id = cmd.GetText(ENUM_FIELD_TYPES.ID);
                filename = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME);
                sectionIndex = Convert.ToInt32(cmd.GetText(ENUM_FIELD_TYPES.SECTION_INDEX));
                // Toggle 1 reads as CREATE; any other value, such as 2, reads as MODIFY.
                reportMode = (ReportModeEnum)((cmd.get_GetToggleValue(ENUM_FIELD_TYPES.REPORT_MODE) == 1) ? ReportModeEnum.CREATE : ReportModeEnum.MODIFY);
                int argCount = cmd.get_GetDataTypeCount(ENUM_FIELD_TYPES.SRC_EXPR);
                param.Clear();
                // Expression slots are 1-based: a count of 2 reads slots 1 and 2.
                for(int i = 1; i <= argCount; i++)
                {
                    param.Add(cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, i));
                }
            }
            catch(Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // No command-type check is made here. A failing write returns false, and the fields
            // written before it stay on the command.
            try
            {
                cmd.PutText(id, ENUM_FIELD_TYPES.ID);
                cmd.PutText(filename, ENUM_FIELD_TYPES.FILE_NAME);
                cmd.PutText(sectionIndex.ToString(), ENUM_FIELD_TYPES.SECTION_INDEX);
                // CREATE is written as 1 and every other mode as 2, matching the read side.
                int reportModeIndex = (reportMode == ReportModeEnum.CREATE ? 1 : 2);
                cmd.SetToggleString(reportModeIndex, ENUM_FIELD_TYPES.REPORT_MODE);
                int count = 1;
                foreach(string item in Params)
                {
                    // Parameters go into slots 1, 2, 3 and so on, in list order.
                    cmd.PutText(item, ENUM_FIELD_TYPES.SRC_EXPR, count);
                    count += 1;
                }
            }
            catch(Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Unlike the other elements, a non-TemplateReport argument throws NotSupportedException
        /// instead of returning -1. Any difference gives -1 and a full match gives 0, never 1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(!(obj is TemplateReport))
            {
                throw new NotSupportedException();
            }
            TemplateReport input = obj as TemplateReport;
            if (ID.CompareTo(input.ID) != 0 ||
                filename.CompareTo(input.filename) != 0 ||
                sectionIndex != input.sectionIndex ||
                param.CompareTo(input.param) != 0 ||
                ReportMode != input.ReportMode)
            {
                return -1;
            }

            return 0;
        }
    }
}
