namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class representing GD&T Circularity output statements.
    /// </summary>
    public class FCFCircularity : FCFDimension
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">PCD Dimension command to copy.</param>
        public FCFCircularity(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
            // ID details are stripped after copying, so comparisons do not depend on which command
            // was read.
            removeIdInfo();
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd) {
            if (!base.fromPcdmisCommand(cmd)) {
                return false;
            }
            // Index 1 of GRAPH_ANALYSIS is read, matching the other FCF types.
            CadGraphicAnalysis1 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);
            return true;
        }
    }
}
