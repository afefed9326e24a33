/*
 * Internal old-namespace alias of the newer mediator relationship, obsolete as an error.
 */
using System;

namespace Cannoli.Threading.Mediator
{
    [Obsolete("Use Cannoli.v5_0.Messaging.MediatorRelationship instead", true)]
    internal class MediatorRelationship : v5_0.Messaging.MediatorRelationship
    {
    }
}
