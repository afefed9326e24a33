/*
 * Raises a command-bar event with fresh args for the given command; RaiseCanExecute starts
 * CanExecute at true, so without subscribers the command counts as executable.
 */
namespace UserControls.CommandBar
{
    internal static class CommandBarRaise
    {
        public static bool RaiseCanExecute(CommandBarCommand cmd, CommandBarCanExecuteEvent evt)
        {
            CommandBarCanExecuteEventArgs args = new CommandBarCanExecuteEventArgs { Command = cmd, CanExecute = true };
            evt?.Invoke(args);
            // With several subscribers, the last one to write CanExecute decides the result.
            return args.CanExecute;
        }
        public static void RaiseExecute(CommandBarCommand cmd, CommandBarExecuteEvent evt)
        {
            CommandBarExecuteEventArgs args = new CommandBarExecuteEventArgs { Command = cmd };
            evt?.Invoke(args);
        }
    }
}
