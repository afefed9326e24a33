/*
 * Dynamic view-model base; Load and UnLoad are empty hooks for subclasses to override.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace Core
{
	public class ViewModelBase : DynamicViewModelBase, IViewStatusAware
	{
		public virtual void Load()
		{
		}

		public virtual void UnLoad()
		{
		}
	}
}
