/*
 * Wraps a PCDLRN GET_PROBE_DATA command whose only field is a file name: fromPcdmisCommand reads
 * it, toPcdmisCommand writes it, and CreateCommand adds a new command to the part program and
 * writes the name there.
 */
using System;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LoadProbe : Element
    {
        /// <summary>
        /// Null until it is set or read from a command; the parameterless constructor leaves it
        /// unset.
        /// </summary>
        public string FileName { get; set; }

        public LoadProbe() : base()
        {
        }

        public LoadProbe(PCDLRN.Command cmd)
        {
            // The return value is ignored, so a command of another type leaves FileName null.
            fromPcdmisCommand(cmd);
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.GET_PROBE_DATA)
                return false;
            FileName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.GET_PROBE_DATA)
                return false;
            cmd.PutText(this.FileName, PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Created as GET_PROBE_DATA, so the type check in toPcdmisCommand passes and the file
            // name is written.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.GET_PROBE_DATA, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

    }

}
