/*
 * Builds a parallelism dimension from a command. It adds GRAPH_ANALYSIS index 1, OutputType and
 * StandardType to the base fields, strips the ID, and inherits the comparison.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class FCFParallelism : FCFDimension
	{
		public FCFParallelism(PCDLRN.Command cmd)
		{
			fromPcdmisCommand(cmd);
			removeIdInfo();
		}

		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (!base.fromPcdmisCommand(cmd)) return false;
			CadGraphicAnalysis1 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
			OutputType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
			StandardType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);
			return true;
		}
	}
}
