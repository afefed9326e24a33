/*
 * Progress provider extension that reports the current feature's name and index alongside the
 * total feature count; the interface sets no bounds on either number.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public interface IProgressReporting : IProgressProvider
    {
        #region Properties

        string CurrentFeatureName { get; set; }

        int CurrentFeatureIndex { get; set; }

        int TotalFeatures { get; set; }

        #endregion
    }
}
