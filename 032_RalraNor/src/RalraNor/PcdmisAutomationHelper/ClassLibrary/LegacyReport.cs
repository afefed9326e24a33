/*
 * Mirrors one PC-DMIS HYPER_LEGACY command as a plain object. fromPcdmisCommand pulls the ID, file
 * name, section index, two toggles and the list of SRC_EXPR texts out of a command, and
 * toPcdmisCommand writes the same fields back. CreateCommand adds a new command to a part program
 * and then fills it through toPcdmisCommand, so both directions share one field layout. Clone and
 * the copy constructor give a separate object, and CompareTo reports only equal (0) or different
 * (-1), never an ordering.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyReport : Element
    {
        private string id = string.Empty;
        private string filename = string.Empty;
        /// <summary>
        /// -1 marks a section index that has not yet been read from or set on a command.
        /// </summary>
        private int sectionIndex = -1;
        private CommandParams param;
        private AutoPrintEnum autoPrint = AutoPrintEnum.NO;

        ///<summary>
        /// inline legacy report
        ///</summary>
        public bool IsLegacyReportOn { get; set; }

        /// <summary>
        /// ID
        /// </summary>
        public override string ID
        {
            get { return id; }
            set { id = value; }
        }
        /// <summary>
        /// report file
        /// </summary>
        public string Filename
        {
            get { return filename; }
            set { filename = value; }
        }
        /// <summary>
        /// current section index
        /// </summary>
        public int SectionIndex
        {
            get { return sectionIndex; }
            set { sectionIndex = value; }
        }
        public CommandParams Params
        {
            get { return param; }
            set { param = value; }
        }
        /// <summary>
        /// automatic report printing
        /// </summary>
        public AutoPrintEnum AutoPrint
        {
            get { return autoPrint; }
            set { autoPrint = value; }
        }
        /// <summary>
        /// constructor
        /// </summary>
        public LegacyReport()
        {
            param = new CommandParams();
        }
        /// <summary>
        /// constructor
        /// </summary>
        public LegacyReport(Command cmd)
        {
            // Params must exist before fromPcdmisCommand runs, because that method clears and
            // refills the existing collection instead of creating one. The bool result is dropped,
            // so a failed read leaves the defaults plus any fields read before the failure.
            param = new CommandParams();
            this.fromPcdmisCommand(cmd);
        }
        /// <summary>
        /// copy constructor
        /// </summary>
        public LegacyReport(LegacyReport input)
        {
            this.id = input.ID;
            this.filename = input.Filename;
            this.sectionIndex = input.SectionIndex;
            // Params goes through CommandParams.Clone and is cast back with as; every other field
            // is a plain assignment.
            this.param = input.Params.Clone() as CommandParams;
            this.autoPrint = input.AutoPrint;
            IsLegacyReportOn = input.IsLegacyReportOn;
        }
        /// <summary>
        /// supported PC-DMIS command types
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.HYPER_LEGACY };
            }
        }

        /// <summary>
        /// clone method
        /// </summary>
        public override Object Clone()
        {
            return new LegacyReport(this);
        }
        /// <summary>
        /// Create a new PC-DMIS HYPER_LEGACY command
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // If Add returns null, that null is passed back and nothing is written. The bool from
            // toPcdmisCommand is not checked, so a command whose fields failed to write is still
            // returned.
            Command cmd = partProgram.Commands.Add(OBTYPE.HYPER_LEGACY, true);
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }
        /// <summary>
        /// update from a PC-DMIS HYPER_LEGACY command
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.HYPER_LEGACY) return false;

            try
            {
                this.ID = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
                this.filename = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
                // Convert.ToInt32 throws on non-numeric text, and the catch below turns that into
                // a false result.
                this.sectionIndex = Convert.ToInt32(cmd.GetText(ENUM_FIELD_TYPES.SECTION_INDEX, 0));
                // Toggle value 2 is read as on and any other value as off; toPcdmisCommand writes
                // 2 or 1 to match.
                IsLegacyReportOn = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.INLINE_LEGACY_REPORT, 0) == 2;
                // The raw toggle number is cast to AutoPrintEnum with no range check, and
                // toPcdmisCommand casts it straight back.
                this.autoPrint = (AutoPrintEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AUTO_PRINT, 0);                
                int params_count = cmd.get_GetDataTypeCount(ENUM_FIELD_TYPES.SRC_EXPR);
                // SRC_EXPR entries are 1-based: with a count of 3, indices 1, 2 and 3 are read in
                // order and appended after the old contents are cleared.
                this.param.Clear();
                for (int ii = 1; ii <= params_count; ii++)
                    this.param.Add(cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, ii));
            }
            catch (Exception)
            {                
                // Fields assigned before the exception keep their new values, so a false result
                // can leave the object partly updated.
                return false;
            }
            return true;
        }
        /// <summary>
        /// update the target PC-DMIS HYPER_LEGACY command
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.PutText(this.ID, ENUM_FIELD_TYPES.ID, 0);
                cmd.PutText(this.filename, ENUM_FIELD_TYPES.FILE_NAME, 0);
                cmd.PutText(this.SectionIndex.ToString(), ENUM_FIELD_TYPES.SECTION_INDEX, 0);
                int idx = IsLegacyReportOn ? 2 : 1;
                cmd.SetToggleString(idx, ENUM_FIELD_TYPES.INLINE_LEGACY_REPORT, 0);
                cmd.SetToggleString((int)this.autoPrint, ENUM_FIELD_TYPES.AUTO_PRINT, 0);
                // Params is written at indices 1 upward in enumeration order; no index past its
                // last entry is written here.
                int k = 1;
                foreach (string s in this.Params)
                {
                    cmd.PutText(s, ENUM_FIELD_TYPES.SRC_EXPR, k);
                    k++;
                }
            }
            catch (Exception)
            {                
                return false;
            }
            return true;
        }
        /// <summary>
        /// IComparable compare function implementation. Will throw NotSupportedException if object type is not LegacyReport
        /// </summary>
        /// <returns>0 if equal, -1 if different</returns>
        public override int CompareTo(object obj)
        {
            if (!(obj is LegacyReport)) 
                throw new NotSupportedException();

            LegacyReport target = obj as LegacyReport;

            // ID and Filename use string.CompareTo, so a null ID or file name on this object
            // throws NullReferenceException. Params counts as different only when its CompareTo
            // returns exactly -1.
            if ((this.ID.CompareTo(target.ID) != 0) ||
                (this.filename.CompareTo(target.filename) != 0) ||
                (this.sectionIndex != target.sectionIndex) ||
                (this.param.CompareTo(target.param) == -1) ||
                (this.autoPrint != target.autoPrint) || 
                IsLegacyReportOn != target.IsLegacyReportOn)
            {
                return -1;
            }
            return 0;
        }
    }
}
