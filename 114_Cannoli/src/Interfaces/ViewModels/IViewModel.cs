/*
 * Old view model name kept for callers; inherits everything from v5_0.
 */
using System;

namespace Cannoli.Interfaces.ViewModels
{
    [Obsolete("Use Cannoli.v5_0.Interfaces.ViewModels.IViewModel instead", false)]
    public interface IViewModel : v5_0.Interfaces.ViewModels.IViewModel
    {
    }
}
