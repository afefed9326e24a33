/*
 * Maps a registration attribute's Lifetime to a Unity lifetime manager: Singleton shares one
 * instance per container, and Transient builds a new one per resolve.
 */
using Microsoft.Practices.Unity;

using ctu = Cannoli.UnityBootstrap;

namespace Cannoli.Unity
{
    public static class Extensions
    {
	    public static LifetimeManager GetLifetimeManager(this ctu.Unity attribute)
	    {
		    // Other Lifetime values return null.
		    LifetimeManager lifetimeManager = null;

		    switch( attribute.Lifetime )
		    {
			    case ctu.UnityLifetime.Singleton:
				    lifetimeManager = new ContainerControlledLifetimeManager();
				    break;

			    case ctu.UnityLifetime.Transient:
				    lifetimeManager = new TransientLifetimeManager();
				    break;
		    }

		    return lifetimeManager;
	    }
    }
}
