using System;

namespace Cannoli.Interfaces.Enums
{
	[Obsolete("Use Cannoli.v5_0.Interfaces.Enums.States instead", false)]
	public enum States
	{
		/// <summary>
		/// Loaded must stay first and Unloaded second, because the view wrappers cast between this
		/// enum and the newer one by value.
		/// </summary>
		Loaded,
		Unloaded,
		// A view stopped by its host: set through a view's State, it unloads the view model.
		Stopped

		// Add here anymore as needed for your framework
	}
}
