using System;
using System.Windows.Input;
using Cannoli.Infrastructure;
using Cannoli.Interfaces.Commands;
using Cannoli.Models;

namespace Cannoli.v4_0.Commands
{
	/// <summary>
	/// An ICommand whose Execute delegate takes a strongly typed parameter .
	/// </summary>
    [Obsolete(@"Use Cannoli.v5_0.Commands.RelayCommand<T> instead", false)]
    public class RelayCommand<T> : Cannoli.v5_0.Commands.RelayCommand<T>, IRelayCommand<T> where T : class
    {
        #region Constructors

        public RelayCommand(Action<T> i_Execute)
            : base(i_Execute)
        {
        }

        /// <summary>
        /// Creates a new command with conditional execution.
        /// </summary>
        /// <param name="i_Execute">The execution logic.</param>
        /// <param name="i_CanExecute">The execution status logic.</param>
        public RelayCommand(Action<T> i_Execute, Func<T, bool> i_CanExecute)
            : base(i_Execute, i_CanExecute)
        {
        }

        #endregion Constructors
    }
}
