/*
 * Progress provider extension that carries one settable integer percentage; the interface enforces
 * no range.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public interface IProgressPercentage : IProgressProvider
    {
        #region Properties

        int Percentage { get; set; }

        #endregion
    }
}
