/*
 * Registers the bus and the publisher/subscriber provider against their interfaces in the given
 * container, chaining both RegisterType calls.
 */
using LanreFen.BlueFire.Core.InversionOfControl;
using BlueFire.Communication.Channel;
using BlueFire.Communication.Channel.Interfaces;

namespace BlueFire.Communication
{
    public static class Ioc
    {
        public static void RegisterTypes(IBlueFireContainer container)
        {
            container
                .RegisterType<IBus, Bus>()
                .RegisterType<IPubSubProvider, PubSubProvider>();
        }
    }
}
