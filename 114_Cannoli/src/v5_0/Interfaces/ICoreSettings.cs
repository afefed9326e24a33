using System.Collections.Generic;
using JetBrains.Annotations;

namespace Cannoli.v5_0.Interfaces
{
	/// <summary>
	/// Interface of CoreSettings so that our CoreSettings from 4.x and when we move to v5 we can test against the inteface in the core systems to allow for a smooth conversion.
	/// </summary>
	[PublicAPI]
	public interface ICoreSettings
    {
		/// <summary>
		/// Views read this flag to decide whether their State property triggers view model loading.
		/// </summary>
		bool IsLazyViewModelLoading { get; set; }

		string DefaultPath { get; set; }

		/// <summary>
		/// Callers may rely on this never being null, so assign an empty sequence instead.
		/// </summary>
		[NotNull]
		IEnumerable<string> ScanList { get; set; }

		/// <summary>
		/// This must never be null.
		/// </summary>
		[NotNull]
		string FilePattern { get; set; }

		bool ParallelInitialization { get; set; }
	}
}
