using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Wraps one HYPER_LABEL command; only the label report filename is kept.
    /// </summary>
    public class LabelReport : Element
    {
        /// <summary>
        /// name of file containing label report
        /// </summary>
        public string Filename { get; set; }
        /// <summary>
        /// constructor
        /// </summary>
        public LabelReport()
        {
        }
        /// <summary>
        /// constructor
        /// </summary>
        public LabelReport(Command cmd)
        {
            // Return value is ignored; on a wrong command type Filename stays null.
            this.fromPcdmisCommand(cmd);
        }
        /// <summary>
        /// copy constructor
        /// </summary>
        public LabelReport(LabelReport input)
        {
            this.Filename = input.Filename;
        }

        /// <summary>
        /// supported PC-DMIS command types
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.HYPER_LABEL };
            }
        }

        /// <summary>
        /// clone method
        /// </summary>
        public override Object Clone()
        {
            // Filename is the only state, so this copy is complete.
            return new LabelReport(this);
        }
        /// <summary>
        /// Create a new PC-DMIS HYPER_LABEL command
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.HYPER_LABEL, true);
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }
        /// <summary>
        /// update from a PC-DMIS HYPER_LABEL command
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.HYPER_LABEL) return false;

            try
            {
                // On an exception Filename keeps its previous value and false is returned.
                this.Filename = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// update the target PC-DMIS HYPER_LABEL command
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.PutText(this.Filename, ENUM_FIELD_TYPES.FILE_NAME, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// compare function, will throw NotSupportedException if object type is not LabelReport
        /// </summary>
        /// <returns>0 if equal, -1 if different</returns>
        public override int CompareTo(object obj)
        {
            if (!(obj is LabelReport))
                throw new NotSupportedException();

            LabelReport target = obj as LabelReport;

            // Throws NullReferenceException when this Filename is null, for example after the
            // default constructor.
            if ((this.Filename.CompareTo(target.Filename) != 0))
            {
                return -1;
            }
            return 0;
        }

    }
}
