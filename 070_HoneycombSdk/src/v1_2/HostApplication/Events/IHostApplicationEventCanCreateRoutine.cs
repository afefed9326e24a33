/*
 * Host application event about whether a routine can be created. Handlers receive the sender and a
 * single bool, which this delegate names i_IsBusy.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    public delegate void HostApplicationEventCanCreateRoutineHandler(IHostApplication i_Sender, bool i_IsBusy);

    public interface IHostApplicationEventCanCreateRoutine : IHostApplicationEvent
    {
        event HostApplicationEventCanCreateRoutineHandler OnHostApplicationEventCanCreateRoutine;
    }
}
