/*
 * Machine link state: on the simulator, on the real machine, or moving to or from the real
 * machine.
 */
namespace LanreFen.BlueFire.Core.Data.Machines
{
    public enum ConnectionState
    {
        ConnectedToSimulator,
        ConnectedToReal,
        ConnectingToReal,
        DisconnectingFromReal
    }
}
