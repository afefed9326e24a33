/*
 * Event payloads for command-bar commands; the can-execute form adds a flag that handlers set to
 * allow or block the command.
 */
using System;

namespace UserControls.CommandBar
{
    public sealed class CommandBarExecuteEventArgs : EventArgs
    {
        public CommandBarCommand Command { get; set; }
    }
    public sealed class CommandBarCanExecuteEventArgs
    {
        public CommandBarCommand Command { get; set; }
        public bool CanExecute { get; set; }
    }
}
