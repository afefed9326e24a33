/*
 * Abstract bootstrap base: either constructor stores the settings (a new CoreSettings when none is
 * passed), installs a fresh TIoC as the global IoC.Current, and only then calls the virtual
 * Initialize.
 */
using Cannoli.v5_0.Helpers;

namespace Cannoli
{
    public abstract class Core<TIoC>
        where TIoC : IoC, new()
    {
        protected readonly ICoreSettings _settings;

        protected Core()
        {
            _settings = new CoreSettings();
            IoC.Current = new TIoC();

            this.Initialize();
        }

        protected Core(ICoreSettings i_Settings)
        {
            _settings = i_Settings;
            IoC.Current = new TIoC();

            this.Initialize();
        }

        protected virtual void Initialize()
        {
            DispatcherHelper.Initialize();
        }
    }
}
