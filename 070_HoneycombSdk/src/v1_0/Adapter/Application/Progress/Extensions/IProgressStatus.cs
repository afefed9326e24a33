/*
 * Progress provider extension exposing a settable status taken from the ProgressStatus enum.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public interface IProgressStatus : IProgressProvider
    {
        #region Properties

        ProgressStatus Status { get; set; }

        #endregion
    }
}
