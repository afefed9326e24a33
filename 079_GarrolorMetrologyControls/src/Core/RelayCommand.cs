using System;

namespace Garrolor.Metrology.Controls.Core
{
    /// <summary>
    /// Cannoli's relay command under the name that the metrology controls and their users use.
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
}
