/*
 * Abstract wrapper around a dependency-injection container, with one static current instance that
 * other code sets and reads. Subclasses supply the service locator, a reset, and resolution that
 * registers a type first when it is missing.
 */
#region Using Statements

using System;
using System.Collections.Concurrent;
using Cannoli.UnityBootstrap;
using NLog;
using NLog.Fluent;

#endregion //End Using Statements

namespace Cannoli
{
    public abstract class IoC
    {
        #region Properties

        public abstract global::CommonServiceLocator.IServiceLocator Container { get; }

        public static IoC Current { get; set; }

        #endregion //End Properties

        #region Methods

        public void Preload<T>() where T : class
        {
            // Resolving once builds the instance ahead of its first real use; the result is
            // discarded.
            Container.GetInstance<T>();
        }

        public abstract void Reset();

        public abstract object EnsureGetInstance(Type i_Type, string i_Name);

        #endregion // End Methods
    }
}
