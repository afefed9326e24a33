using System;
using System.Threading.Tasks;
using System.Windows.Threading;
using Cannoli.UnityBootstrap;

namespace Cannoli.v5_0.Interfaces
{
	/// <summary>
	/// The named Type argument sets Interface as the registration type, alongside the Class given
	/// by position.
	/// </summary>
	[UnityBootstrap.Unity(UnityBehavior.AutoRegister, UnityType.Class, UnityLifetime.Singleton, Type = UnityType.Interface)]
	public interface IDispatcherHelper
	{
		/// <summary>
		/// Calls the Dispatcher.BeginInvoke method on the UI thread
		/// </summary>
		/// <param name="i_Action">Action to pass to BeginInvoke</param>
		/// <param name="i_Caller">omited - automatically set using CallerMemberName.</param>
		/// <param name="i_Line">omited - automatically set using CallerLineNumber.</param>
		/// <param name="i_FilePath">omited - automatically set using CallerFilePath.</param>
		Task BeginInvoke(Action i_Action, string i_Caller = null, int i_Line = 0, string i_FilePath = null);

		/// <summary>
		/// Calls the Dispatcher.Invoke method on the UI thread
		/// </summary>
		/// <param name="i_Action">Action to pass to Invoke</param>
		/// <param name="i_Caller">omited - automatically set using CallerMemberName.</param>
		/// <param name="i_Line">omited - automatically set using CallerLineNumber.</param>
		/// <param name="i_FilePath">omited - automatically set using CallerFilePath.</param>
		void Invoke(Action i_Action, string i_Caller = null, int i_Line = 0, string i_FilePath = null);

		/// <summary>
		/// Calls the Yield-ForMessage helper method using the Dispatcher of this instance. 
		/// See <see cref="DispatcherHelper.DoEvents" /> for more details.
		/// </summary>
		/// <param name="i_Priority">The priority until which the dispatcher should process messages.</param>
		void Wait(DispatcherPriority i_Priority = DispatcherPriority.ApplicationIdle);

		/// <summary>
		/// Calls the Dispatcher.CheckAccess method on the UI thread
		/// </summary>
		/// <returns>True if the current thread is the UI thread.</returns>
		bool CheckAccess();
	}
}
