/*
 * The old mediator message set, holding only the visual state change message.
 */
using System;
using v5 = Cannoli.v5_0.Messaging;

namespace Cannoli.Mediator
{
	[Obsolete("Use v5_0.Messaging.BaseMediatorMessages")]
	public enum BaseMediatorMessages
	{
		OnVisualStateChange
	}
}
