/*
 * Debug hook with one call that asks for a confirmation.
 */
namespace LanreFen.BlueFire.Core.Debugging
{
    public interface ICodeFlowDebugger
    {
        void AskForConfirmation();
    }
}
