namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class representing GD&T Coaxiality output statements.
    /// </summary>
    public class FCFCoaxiality : FCFDimension
    {
        private string dimLength = string.Empty;

        /// <summary>
        /// Gets/Sets the commands's Dim Length
        /// </summary>
        public string DimLength { get => dimLength; set => dimLength = value; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">PCD Dimension command to copy.</param>
        public FCFCoaxiality(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
            // ID details are stripped after copying, so comparisons do not depend on which command
            // was read.
            removeIdInfo();
        }

        /// <summary>
        /// Dimension object comparison method for sorting.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(object obj)
        {
            if (obj is FCFCoaxiality)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                FCFCoaxiality other = obj as FCFCoaxiality;
                // The dimension length is compared as text without regard to case, so "1.0" and
                // "1" differ.
                if (string.Compare(DimLength, other.DimLength, true) != 0)
                    return -1;

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Copy Dimension command.
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // The length is kept as raw text and is not parsed.
            DimLength = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_LENGTH, 0);
            CadGraphicAnalysis1 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);

            return true;
        }
    }
}
