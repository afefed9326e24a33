using System;
using JetBrains.Annotations;

namespace Cannoli.Infrastructure
{
	/// <summary>
	/// Class registration types.  Class will register itself by the type provided here.
	/// </summary>
	[Obsolete("Use Cannoli.Boostrap.UnityType instead", true)]
	public enum SolletixMvvmIocType
	{
		/// <summary>
		/// Obsolete with error set to true, so any reference to this enum breaks the build.
		/// </summary>
		Class,      // Pretty standard if looking to grab via dependency injection
		Interface   // Class will register under the interface type that it implements.
	}

	/// <summary>
	/// Class registration behavior, which properties to auto wire up on resolve. 
	/// </summary>
	[Obsolete("Use Cannoli.Boostrap.UnityBehavior instead", true)]
	public enum SolletixMvvmIocBehavior
	{
		/// <summary>
		/// Behavior decides which properties are filled in when the class is resolved.
		/// </summary>
		AutoRegister,           // Public.  Only public properties that have a public get and a public set will get auto wired up when resolving the class.
		AutoRegisterProtected,  // Public and Protected.  Only public or protected properties that have a public set and either a public or protected get will get auto wired up when resolving the class.
		Ignored                 // Don't auto register.  Just resolve and have my resolve/dependency injection do the work for me.
	}

	/// <summary>
	/// Class registration lifetime. 
	/// </summary>
	[Obsolete("Use Cannoli.Boostrap.UnityLifetime instead", true)]
	public enum SolletixMvvmIocLifetime
	{
		/// <summary>
		/// Lifetime decides whether each resolve shares one instance or gets a new one.
		/// </summary>
		Singleton,      // Once registered, Only 1 instance of the class will exist within the framework at anytime.
		Transient       // Once registered, each resolve will result in a new instance being handed back.  This instance stays within the framework.
	}
}
