/*
 * Extends a host application license with read-only flags for whether offline and online machine
 * use are enabled.
 */
namespace Honeycomb.Sdk.v1_2.HostApplication.Licensing
{
    public interface IHostApplicationLicenseMachine : IHostApplicationLicense
    {
        bool IsHostApplicationLicenseMachineOffLineEnabled { get; }

        bool IsHostApplicationLicenseMachineOnLineEnabled { get; }
    }
}
