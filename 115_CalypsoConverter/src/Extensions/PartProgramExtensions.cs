/*
 * Steps a cursor through a part program's commands with Prev or Next until that returns false. It
 * scans backward from the end to collapse group blocks or find the latest alignment recall,
 * backward from a given command for the workplane, and forward to insert tip commands.
 */
using CalypsoConverter.Models;
using CalypsoConverter.Services;
using PCDLRN;

namespace CalypsoConverter.Extensions
{
    public static class PartProgramExtensions
    {
        public static void CollapseGroups(this PartProgram prg)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog.Invoke("Collapse Groups", LogType.Info);
            var cmd = prg.Commands.LastCommand;
            // hasMore starts true, so the last command itself is checked before the first Prev
            // step.
            for (var hasMore = true; cmd != null && hasMore; hasMore = cmd.Prev())
            {
                if (cmd.Type == OBTYPE.EW_GROUP_START)
                {
                    cmd.SetToggleString(1, ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
                }
            }
        }

        public static string GetRecallAln(this PartProgram prg)
        {
            var cmd = prg.Commands.LastCommand;
            for (var hasMore = true; cmd != null && hasMore; hasMore = cmd.Prev())
            {
                if (cmd.Type == OBTYPE.RECALL_ALIGN)
                {
                    return cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
                }
            }

            return "";
        }
        
        public static CalypsoAxisType GetWorkPlane(this PartProgram prg, Command curCmd)
        {
            var cmd = curCmd;
            // Prev runs before the type check, so the starting command is never examined; with no
            // earlier workplane command the result is PlusZ.
            while (cmd != null && cmd.Prev())
            {
                if (cmd.Type == OBTYPE.SET_WORKPLANE)
                {
                    return (CalypsoAxisType) cmd[ENUM_FIELD_TYPES.WORK_PLANE];
                }
            }

            return CalypsoAxisType.PlusZ;
        }

        public static void InsertProbeAndTipForAutoWrist(this PartProgram prg, Command startCommand)
        {
            var cmd = startCommand;
            while (cmd != null && cmd.Next())
            {
                // Only features whose wrist setting equals AUTO get a tip command.
                if (cmd.IsFeature() && cmd[ENUM_FIELD_TYPES.AUTO_PH9] == (ushort) auto_update_type.AUTO)
                {
                    prg.InsertTipCommandIfRequired(cmd);
                }
            }
        }
    }
}
