/*
 * Old mediator name kept for callers; inherits everything from v5_0.
 */
using System;

namespace Cannoli.Threading.Mediator
{
    [Obsolete("Use Cannoli.v5_0.Interfaces.IMediator instead", false)]
    public interface IMediator : v5_0.Interfaces.IMediator
    {
    }
}
