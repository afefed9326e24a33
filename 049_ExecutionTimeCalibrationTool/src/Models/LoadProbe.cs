/*
 * Models a load-probe command whose only value is the probe file name, copied between this object
 * and a GET_PROBE_DATA PCDLRN command.
 */
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    /// <summary>
    /// 装入探头
    /// </summary>
    public class LoadProbe : Element
    {
        public string FileName { get; set; }

        public LoadProbe() : base() { }

        public LoadProbe(PCDLRN.Command cmd) : base()
        {
            this.fromPcdmisCommand(cmd);
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // For any other command type it returns false and leaves FileName unchanged.
            if (cmd.Type != PCDLRN.OBTYPE.GET_PROBE_DATA)
            {
                return false;
            }
            this.FileName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
            return true;

        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.GET_PROBE_DATA)
            {
                return false;
            }
            // A null FileName is passed to PutText as it is.
            cmd.PutText(this.FileName, PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);
            return true;
        }

        /// <summary>
        /// The command is added as GET_PROBE_DATA, so the type check in toPcdmisCommand always
        /// passes here.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.GET_PROBE_DATA, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }


    }

}
