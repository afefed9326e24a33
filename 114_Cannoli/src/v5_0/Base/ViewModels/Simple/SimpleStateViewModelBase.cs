using Cannoli.v5_0.Interfaces.ViewModels;

namespace Cannoli.v5_0.Base.ViewModels.Simple
{
    /// <summary>
    /// A simple model that its view loads and unloads; the hooks do nothing unless overridden.
    /// </summary>
    public abstract class SimpleStateViewModelBase : SimpleModelBase, IViewStatusAware
    {
        public virtual void Load()
        {
        }

        public virtual void UnLoad()
        {
        }
    }
}
