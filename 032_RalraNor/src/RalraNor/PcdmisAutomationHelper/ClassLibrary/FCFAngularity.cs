namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class representing GD&T Angularity output statements.
    /// </summary>
    public class FCFAngularity : FCFDimension
    {
        private string leaderLineId = string.Empty;

        /// <summary>
        /// Gets/Sets the commands's Leader Line ID
        /// </summary>
        public string LeaderLineId { get => leaderLineId; set => leaderLineId = value; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">PCD Dimension command to copy.</param>
        public FCFAngularity(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
            // ID details are stripped after copying, so comparisons do not depend on which command
            // was read.
            removeIdInfo();
        }

        /// <summary>
        /// This instance's comparison method for sorting.
        /// </summary>
        /// <param name="obj">Another object to compare against.</param>
        /// <returns>-1 if not equal, 0 if the same.</returns>
        public override int CompareTo(object obj)
        {
            if (obj is FCFAngularity)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                FCFAngularity other = obj as FCFAngularity;

                // The leader line ID is compared without regard to case.
                if (string.Compare(LeaderLineId, other.LeaderLineId, true) != 0)
                    return -1;

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Copy a PC-DMIS command.
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // These fields are read only after base parsing succeeds; on failure they keep their
            // earlier values.
            LeaderLineId = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LEADER_LINE_ID, 0);
            ToleranceZoneType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_TOL_ZONE_TYPE, 0);
            ToleranceZoneType1 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_TOL_ZONE_TYPE, 1);
            CadGraphicAnalysis1 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);

            return true;
        }
    }
}
