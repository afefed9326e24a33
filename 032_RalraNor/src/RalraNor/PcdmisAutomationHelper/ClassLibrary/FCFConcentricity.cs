namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class representing GD&T Concentricity output statements.
    /// </summary>
    public class FCFConcentricity : FCFDimension
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">PCD Dimension command to copy.</param>
        public FCFConcentricity(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
            // Only the base fields are read; no extra fields are copied for this type.
            removeIdInfo();
        }
    }
}
