namespace Cannoli.UnityBootstrap
{
    /// <summary>
    /// Describes the Unity Behavior. 
    /// If you employ the ReinitializeSingletons function you can use this to protect types from being cleared at runtime if they are preregistered, NOTE: THIS WILL NOT WORK IF THEY ARE INITIALIZED YET.
    /// For instance when you are initializing external DLLs, which otherwise use attributes.
    /// This class does NOT apply to concrete implementations that are interfaces in Interface mode say if the class is already registered it will throw an error
    /// </summary>
    public enum UnityBehavior
    {
        /// <summary>
        /// Automatically Initialization is OK on this Unity. Currently the only choice that supports re-initialization
        /// </summary>
        AutoRegister,

        /// <summary>
        /// If you are doing an external registration somewhere else in your program use this option to make sure you don't screw it up
        /// </summary>
        AutoRegisterProtected,

        /// <summary>
        /// Prevent this type from even being initialized, only catch needs to be that the type is constructible
        /// </summary>
        Ignored
    }
}
