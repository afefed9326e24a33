/*
 * Progress provider extension that carries a settable title and message text together.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public interface IProgressMessage : IProgressProvider
    {
        #region Properties

        string Title { get; set; }

        string Message { get; set; }

        #endregion
    }
}
