/*
 * Extension helpers for Unity registration: a reflection test for whether a type lists a given
 * interface, and a mapping from a UnityBootstrap.Unity attribute's lifetime to a Unity lifetime
 * manager.
 */
using System;
using System.Linq;
using System.Reflection;
using Cannoli.UnityBootstrap;
using CommonServiceLocator;
using Microsoft.Practices.Unity;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Interfaces;

namespace Cannoli.v5_0.Unity
{
    public static class Extensions
    {
        #region Methods

        public static bool ImplementsInterface(this Type i_Type, Type i_FaceType)
        {
            // Exact equality against GetInterfaces, which includes inherited interfaces; an open
            // generic interface never equals the closed forms a type lists.
            return i_Type.GetInterfaces().Any(i_T => i_T == i_FaceType);
        }

        public static LifetimeManager GetLifetimeManager(this UnityBootstrap.Unity i_Attribute)
        {
            LifetimeManager lifetimeManger = null;
            switch (i_Attribute.Lifetime)
            {
                // Singleton means one instance owned by the container, Transient a new one per
                // resolve; any other value throws.
                case UnityLifetime.Singleton:
                    lifetimeManger = new ContainerControlledLifetimeManager();
                    break;
                case UnityLifetime.Transient:
                    lifetimeManger = new TransientLifetimeManager();
                    break;
                default:
                    throw new ArgumentOutOfRangeException();
            }

            return lifetimeManger;
        }

        #endregion // End Methods
    }
}
