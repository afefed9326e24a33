namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class representing GD&T Cylindricity output statements.
    /// </summary>
    public class FCFCylindricity : FCFDimension
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">PCD Dimension command to copy.</param>
        public FCFCylindricity(PCDLRN.Command cmd)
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
            // These extra fields are read only after base parsing succeeds.
            CadGraphicAnalysis1 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);
            return true;
        }
    }
}
