/*
 * Base bootstrap: each constructor stores the settings, makes a new instance of the IoC type
 * argument the static IoC.Current, then runs the virtual Initialize hook. CoreSettings sets
 * DefaultPath to the directory of its own assembly.
 */
using System.Collections.Generic;
using System.IO;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;

namespace Cannoli.v5_0
{
    public abstract class Core<TIoC> where TIoC : IoC, new()
    {
        protected readonly ICoreSettings _settings;

        #region Constructor

        protected Core() 
        {
            _settings = new CoreSettings();
            // IoC.Current must be set first, because overrides of Initialize reach the container
            // through it.
            IoC.Current = new TIoC();
            // Initialize is virtual and called from this constructor, so an override runs before
            // the derived constructor's body.
            Initialize();
        }

        protected Core(ICoreSettings i_Settings)
        {
            _settings = i_Settings;
            IoC.Current = new TIoC();
            Initialize();
        }

        #endregion //End Constructor

        #region Methods

        protected virtual void Initialize()
        {
            DispatcherHelper.Initialize();
        }

        #endregion //End Methods
    }

    public class CoreSettings : ICoreSettings
    {
        #region Constructor

        public CoreSettings()
        {
            if (DefaultPath == null)
            {
                // Location is the assembly file's full path, and GetDirectoryName drops the file
                // name, leaving its folder.
                DefaultPath = Path.GetDirectoryName(typeof(CoreSettings).Assembly.Location);
            }
        }

        #endregion //End Constructor

        #region ICoreSettings Implementation

        public bool IsLazyViewModelLoading { get; set; }
        public string DefaultPath { get; set; }
        public IEnumerable<string> ScanList { get; set; }
        public string FilePattern { get; set; }
        public bool ParallelInitialization { get; set; }

        #endregion //End ICoreSettings Implementation
    }
}
