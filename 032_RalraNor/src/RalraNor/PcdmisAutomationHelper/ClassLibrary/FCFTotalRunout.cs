/*
 * Declares no fields of its own. After the base read succeeds, its fromPcdmisCommand sets three
 * inherited members from the command, and CompareTo comes unchanged from FCFDimension.
 */
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class FCFTotalRunout : FCFDimension
    {
        public FCFTotalRunout(Command cmd)
        {
            fromPcdmisCommand(cmd);
            removeIdInfo();
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
                return false;

            CadGraphicAnalysis1 = cmd.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);

            return true;
        }
    }
}
