/*
 * Represents a set active tip command of a PCDLRN part program. The tip name is read from and
 * written to the REF_ID field, and a shank vector can also be written to the TIP_I, TIP_J and
 * TIP_K fields. CreateCommand adds a SET_ACTIVE_TIP command and fills it through toPcdmisCommand.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class TipData : Element
    {
        public string TipName
        {
            get;
            set;
        }

        public bool PreferShangIJK
        {
            get;
            set;
        }


        public double[] ShankIJK
        {
            get;
            set;
        }

        public TipData()
        {

        }
        public TipData(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.SET_ACTIVE_TIP)
            {
                return false;
            }


            // Only the name is read; PreferShangIJK and ShankIJK keep their current values.
            TipName = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            return true;

        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.SET_ACTIVE_TIP)
            {
                return false;
            }

            cmd.PutText(TipName, ENUM_FIELD_TYPES.REF_ID, 0);
            // When PreferShangIJK is set, ShankIJK must be non-null with at least three elements.
            // Each element is formatted to seven decimals, so 0.5 becomes 0.5000000.
            if (PreferShangIJK)
            {
                cmd.SetExpression(string.Format("{0:F7}", ShankIJK[0]), ENUM_FIELD_TYPES.TIP_I, 0);
                cmd.SetExpression(string.Format("{0:F7}", ShankIJK[1]), ENUM_FIELD_TYPES.TIP_J, 0);
                cmd.SetExpression(string.Format("{0:F7}", ShankIJK[2]), ENUM_FIELD_TYPES.TIP_K, 0);
            }
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.SET_ACTIVE_TIP, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

    }
}
