using System;

namespace Cannoli.Interfaces.Commands
{
	/// <summary>
	/// Based upon MVVM Light IRelayCommand. provides added functionality when RaiseCanExecute is called.
	/// </summary>
	[Obsolete("Use Cannoli.v5_0.Interfaces.Commands.IRelayCommand instead", false)]
	public interface IRelayCommand
	{
		/// <summary>
		///  Occurs when changes occur that affect whether or not the command should execute.
		/// </summary>
		event EventHandler CanExecuteChanged;

		/// <summary>
		/// Defines the method that determines whether the command can execute in its current state.
		/// </summary>
		/// <param name="i_Parameter">Data used by the command. If the command does not require data to be passed, this object can be set to null.</param>
		/// <returns>true if this command can be executed; otherwise, false.</returns>
		bool CanExecute(object i_Parameter);

		/// <summary>
		/// /// Defines the method to be called when the command is invoked.
		/// </summary>
		/// <param name="i_Parameter">Data used by the command. If the command does not require data to be passed, this object can be set to null.</param>
		void Execute(object i_Parameter);

		/// <summary>
		/// Raises the CanExecute-Changedevent for this relay-command
		/// </summary>
		void RaiseCanExecuteChanged();
	}
}
