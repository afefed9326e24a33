namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    /// <summary>
    /// Describes the analyses possible to be performed on a legacy dimension
    /// </summary>
    public interface ILegacyDimensionAnalysis
    {
        /// <summary>
        /// Accessor and mutator to the dimension's analysis results inclusion into the report textually.
        /// This is always "Measured", "Deviation", "OutTol".
        /// </summary>
        bool Textual { get; set; }
        
        /// <summary>
        /// Accessor and mutator to the dimension's analysis results inclusion into the report graphically.
        /// This is always "Magnitude", "Deviation", "OutTol"
        /// </summary>
        bool Graphical { get; set; }

        /// <summary>
        /// Accessor to the graphical magnificationd of the graphical analysis.
        /// </summary>
        double Multiplier { get; set; }
    }
}
