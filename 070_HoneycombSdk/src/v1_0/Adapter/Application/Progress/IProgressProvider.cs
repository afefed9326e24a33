namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress
{
    /// <summary>
    /// Base of every progress report an adapter hands to IProgress; the extensions
    /// (IProgressMessage, IProgressPercentage, IProgressExecution...) say what it carries.
    /// </summary>
    public interface IProgressProvider
    {
    }
}
