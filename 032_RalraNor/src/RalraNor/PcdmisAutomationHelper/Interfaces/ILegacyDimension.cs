using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    /// <summary>
    /// Describes the properties necessary to create a valid legacy dimension within PC-DMIS
    /// </summary>
    public interface ILegacyDimension
    {
        /// <summary>
        /// Accessor and mutator to the auto-increment part program feature identifier
        /// </summary>
        string ID { get; set; }

        /// <summary>
        /// Accessor and mutator to the feature's immutable UID
        /// </summary>
        string UID { get; set; }

        /// <summary>
        /// Accessor and mutator to the measurement units of the dimension
        /// </summary>
        UnitTypeEnum Units { get; set; }

        /// <summary>
        /// Accessor and mutator to define the dimension's output measurement results type
        /// </summary>
        LegacyDimensionOutputTypeEnum OutputType { get; set; }

        /// <summary>
        /// Accessor and mutator to the collection of analyses done on the dimension
        /// </summary>
        ILegacyDimensionAnalysis Analysis { get; set; }

        /// <summary>
        /// Up to three feature references, held as strings; the interface does not say whether
        /// unused slots are null or empty.
        /// </summary>
        string Feat1 { get; set; }
        string Feat2 { get; set; }
        string Feat3 { get; set; }

        /// <summary>
        /// Accessor to the dimension's measured value
        /// </summary>
        double Measured { get; }

        /// <summary>
        /// Accessor to the dimension's measured maximum value
        /// </summary>
        double Max { get; }

        /// <summary>
        /// Accessor to the dimension's measured minimum value
        /// </summary>
        double Min { get; }

        /// <summary>
        /// Accessor to the dimension's measured deviation value
        /// </summary>
        double Deviation { get; }

        /// <summary>
        /// Read-only like Measured; only the routine's results supply it.
        /// </summary>
        double OutTol { get; }

        /// <summary>
        /// Read-only, so callers cannot set it and can only read the value reported for the
        /// dimension.
        /// </summary>
        double StandardDeviation { get; }

        /// <summary>
        /// Defines whether or not the dimension should be displayed in the report.
        /// </summary>
        bool Display { get; set; }
    }
}
