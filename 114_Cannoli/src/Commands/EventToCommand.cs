/*
 * Subclasses the v5_0 EventToCommand under the Cannoli.Commands name and adds no behaviour.
 */
using System;

namespace Cannoli.Commands
{
    [Obsolete("Use Cannoli.v5_0.Commands.EventToCommand instead", false)]
    public class EventToCommand : Cannoli.v5_0.Commands.EventToCommand
    {
        public EventToCommand() : base()
        {
        }
    }
}
