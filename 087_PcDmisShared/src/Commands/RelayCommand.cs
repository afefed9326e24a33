using System;

namespace PcDmisShared.Commands
{
    /// <summary>
    /// Cannoli's relay command under the name that the hosted view models use.
    /// </summary>
    public class RelayCommand : Cannoli.v5_0.Commands.RelayCommand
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

    /// <summary>
    /// Cannoli's relay command with a parameter, under the name that the hosted view models use.
    /// </summary>
    public class RelayCommand<T> : Cannoli.v5_0.Commands.RelayCommand<T> where T : class
    {
        public RelayCommand(Action<T> i_Execute)
            : base(i_Execute)
        {
        }

        public RelayCommand(Action<T> i_Execute, Func<T, bool> i_CanExecute)
            : base(i_Execute, i_CanExecute)
        {
        }
    }
}
