/*
 * Host application event about whether a routine can be opened; handlers receive the sender and a
 * single bool named i_IsBusy.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    public delegate void HostApplicationEventCanOpenRoutineHandler(IHostApplication i_Sender, bool i_IsBusy);

    public interface IHostApplicationEventCanOpenRoutine : IHostApplicationEvent
    {
        event HostApplicationEventCanOpenRoutineHandler OnHostApplicationEventCanOpenRoutine;
    }
}
