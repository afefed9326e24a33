namespace DimensionSharedViews.Models
{
    /// <summary>
    /// The datum type          
    /// </summary>
    public enum DatumType
    {
        /// <summary>
        /// General datum
        /// </summary>
        General = 0,

        /// <summary>
        /// Common datum
        /// </summary>
        Common = 1,

        /// <summary>
        /// Pattern datum
        /// </summary>
        Pattern = 2,

        /// <summary>
        /// Location datum: what a candidate of a type not listed here is shown as
        /// </summary>
        Location = 3,
    }
}
