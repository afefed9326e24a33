/*
 * Relay command under Cannoli.Commands that forwards both constructors to the v5_0 RelayCommand
 * and also declares the Cannoli.Interfaces.Commands IRelayCommand contract, which the inherited
 * members must satisfy.
 */
using System;
using Cannoli.Interfaces.Commands;

namespace Cannoli.Commands
{
    [Obsolete("Use Cannoli.v5_0.Commands.RelayCommand instead", false)]
    public class RelayCommand : Cannoli.v5_0.Commands.RelayCommand, IRelayCommand
    {
        public RelayCommand(Action i_Execute)
            : base(i_Execute)
        {
        }

        public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
            : base(i_Execute, i_CanExecute)
        {
        }
    }
}
