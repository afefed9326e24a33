/*
 * Empty marker interface, implemented by CancelCommand.
 */
namespace CalypsoConverter.View.Commands
{
    public interface ICancelCommand
    {
    }
}
