namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    /// <summary>
    /// Identifies shared portions of an object between the slim version, the predefined version, containde within a currently open part program's measurement routine, and the version that describes the collection of features and objects necessary to be created.
    /// </summary>
    public interface IFeature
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
        /// The type comes from a namespace other than this file's, so it is written out in full.
        /// </summary>
        RalraNor.PcdmisAutomationHelper.ClassLibrary.CoordinateTypeEnum CoordinateType { get; set; }

        /// <summary>
        /// Accessor and mutator to the theoretical point and vector definining the feature
        /// </summary>
        IVectorPoint TheoPoint { get; set; }

        /// <summary>
        /// Accessor and mutator to the measured point and vector definining the feature
        /// </summary>
        IVectorPoint MeasPoint { get; set; }
    }
}
