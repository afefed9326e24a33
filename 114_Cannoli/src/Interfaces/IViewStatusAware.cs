/*
 * Old view-status name kept for callers; inherits everything from v5_0.
 */
using System;

namespace Cannoli.Interfaces
{
    [Obsolete("Use Cannoli.v5_0.Interfaces.ViewModels.IViewStatusAware instead", false)]
    public interface IViewStatusAware : v5_0.Interfaces.ViewModels.IViewStatusAware
    {
    }
}
