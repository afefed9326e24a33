namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    /// <summary>
    /// Describes the properties necessary to create a valid legacy dimension within PC-DMIS
    /// </summary>
    public interface ILegacyDimensionTolerances
    {
        /// <summary>
        /// The vector or bit flag value representing the associated compontents for analysis
        /// </summary>
        string Axes { get; set; }

        /// <summary>
        /// The plus tolerance of the dimension
        /// </summary>
        double Plus { get; set; }

        /// <summary>
        /// The minus tolerance of the dimension
        /// </summary>
        double Minus { get; set; }

        /// <summary>
        /// The nominal/theoretical of the dimension.
        /// </summary>
        double Nominal { get; set; }
    }
}
