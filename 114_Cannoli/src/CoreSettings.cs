/*
 * Default settings exported to MEF under the ICoreSettings contract; each option is a plain
 * settable property left at its type default, except DefaultPath, which the constructor sets to
 * the folder of the assembly defining CoreSettings.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;

namespace Cannoli
{
    [Export(typeof(ICoreSettings))]
    public class CoreSettings : ICoreSettings
    {
        public bool IsLazyViewModelLoading { get; set; }

        public string DefaultPath { get; set; }

        public IEnumerable<string> ScanList { get; set; }

        public string FilePattern { get; set; }

        public bool ParallelInitialization { get; set; }

        public CoreSettings()
        {
            if (DefaultPath == null)
                DefaultPath = Path.GetDirectoryName(typeof(CoreSettings).Assembly.Location);
        }
    }
}
