namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    /// <summary>
    /// A common interface for a combination of a point and vector. 
    /// </summary>
    public interface IVectorPoint : System.ICloneable
    {
        /// <summary>
        /// An accessor and mutator to the point describing a feature
        /// </summary>
        IPoint Point { get; set; }
        
        /// <summary>
        /// An accessor and mutator to the vector describing a feature
        /// </summary>
        IVector Vector { get; set; }
    }
}
