/*
 * Sealed old-namespace mediator that adds IMediator to the newer one; any use is a compile error.
 */
using System;

using Cannoli.Interfaces;
using Cannoli.v5_0.Messaging;

namespace Cannoli.Threading.Mediator
{
    [Obsolete("Use Cannoli.v5_0.Messaging.Mediator instead", true)]
    public sealed class Mediator : v5_0.Messaging.Mediator, IMediator
    {

    }
}
