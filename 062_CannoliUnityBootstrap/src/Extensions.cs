namespace Cannoli.UnityBootstrap
{
    using Microsoft.Practices.Unity;

    /// <summary>
    /// Extension methods to make other code easier to write
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// Get a new instance of the appropriate Lifetime Manager for this Unity attribute
        /// </summary>
        /// <param name="attribute">The Unity attribute to get the lifetime manager from</param>
        /// <returns>The Unity LifetimeManager that is needed for registration of this Unity attribute</returns>
        public static LifetimeManager GetLifetimeManager(this Unity attribute)
        {
            LifetimeManager lifetimeManager = null;

            // Any lifetime value outside these two cases leaves the manager null.
            switch (attribute.Lifetime)
            {
                case UnityLifetime.Singleton:
                    // One shared instance per container, held until removed or the container is
                    // disposed.
                    lifetimeManager = new ContainerControlledLifetimeManager();
                    break;

                case UnityLifetime.Transient:
                    lifetimeManager = new TransientLifetimeManager();
                    break;
            }

            return lifetimeManager;
        }
    }
}
