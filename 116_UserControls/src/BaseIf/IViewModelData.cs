namespace UserControls.BaseIf
{
    /// <summary>
    /// ViewModel Data, all of data item must derived this interface
    /// </summary>
    public interface IViewModelData
    {
        /// <summary>
        /// ID
        /// </summary>
        string Id { get; }
    }
}
