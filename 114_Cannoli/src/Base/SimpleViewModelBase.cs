/*
 * Keeps the old abstract view model base name over the v5 SimpleStateViewModelBase, and forwards
 * the static design-mode check to the v5 Designer utility.
 */
using System;
using v5 = Cannoli.v5_0.Base.ViewModels.Simple;

namespace Cannoli.Base
{
	[Obsolete("Use Cannoli.v5_0.Base.ViewModels.Simple.SimpleStateViewModelBase instead", false)]
	public abstract class SimpleViewModelBase : v5.SimpleStateViewModelBase
	{
		[Obsolete("Use Cannoli.v5_0.Base.Utilities.Designer.IsInDesignModeStatic instead.", false)]
		public static bool IsInDesignModeStatic
		{
			get { return v5_0.Base.Utilities.Designer.IsInDesignModeStatic; }
		}
	}
}
