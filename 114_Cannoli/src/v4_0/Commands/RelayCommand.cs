/*
 * Relay command in the v4_0 namespace that forwards both constructors, with and without a
 * can-execute check, to the v5_0 RelayCommand and also declares IRelayCommand.
 */
using System;

namespace Cannoli.v4_0.Commands
{
    [System.Obsolete(@"Use Cannoli.v5_0.Commands.RelayCommand instead", false)]
    public class RelayCommand : Cannoli.v5_0.Commands.RelayCommand, IRelayCommand
    {
        #region Constructors

        public RelayCommand(Action execute)
            : base(execute)
        {
        }

        public RelayCommand(Action execute, Func<bool> canExecute)
            : base(execute, canExecute)
        {
        }

        #endregion Constructors
    }
}
