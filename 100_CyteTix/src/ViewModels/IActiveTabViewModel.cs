/*
 * Exposes a tab's active home element and an event whose delegate passes the sender and an
 * IHomeElementContent; marked for container registration as an interface.
 */
using Cannoli.UnityBootstrap;
using Honeycomb.Sdk.v1_2.Adapter.Home;

namespace CyteTix.ViewModels
{
public delegate void ActiveServiceUpdatedEvent(object i_Sender, IHomeElementContent i_ActiveServiceUpdated);

[Unity(Type = UnityType.Interface)]
public interface IActiveTabViewModel
{
event ActiveServiceUpdatedEvent ActiveElementUpdated;

		IHomeElement ActiveElement { get; set; }
	}
}
