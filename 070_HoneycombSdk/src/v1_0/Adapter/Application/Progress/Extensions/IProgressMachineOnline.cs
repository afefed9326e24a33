/*
 * Progress provider extension that carries a settable flag saying whether the machine is online.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public interface IProgressMachineOnline : IProgressProvider
    {
        #region Properties

        bool IsMachineOnline { get; set; }

        #endregion
    }
}
