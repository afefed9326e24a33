/*
 * Settings contract held by Core; in the shown helpers only IsLazyViewModelLoading is read,
 * deciding whether views load at once.
 */
using System.Collections.Generic;

namespace Cannoli
{
    public interface ICoreSettings
    {
        bool IsLazyViewModelLoading { get; set; }

        string DefaultPath { get; set; }

        IEnumerable<string> ScanList { get; set; }

        string FilePattern { get; set; }

        bool ParallelInitialization { get; set; }
    }
}
