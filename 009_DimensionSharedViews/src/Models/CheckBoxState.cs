namespace DimensionSharedViews.Models
{
    /// <summary>
    /// The check box state
    /// </summary>
    public enum CheckBoxState
    {
        /// <summary>
        /// Invisibile
        /// </summary>
        Invisible = -1,

        /// <summary>
        /// unchecked
        /// </summary>
        UnChecked,

        /// <summary>
        /// checked
        /// </summary>
        Checked
    }
}
