namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
    /// <summary>
    /// An embedded view that shows what is about to be executed (the files of the selected
    /// routine) before an execution starts.
    /// </summary>
    public interface IPreExecutionViewState
    {
    }
}
