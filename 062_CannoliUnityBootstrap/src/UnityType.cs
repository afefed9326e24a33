namespace Cannoli.UnityBootstrap
{
    /// <summary>
    /// Represents the type of Unity registration. 
    /// This is used when you have clever/complicated configuration needs such as when you want to have a class be mapped to an interface, rather than instantiated directly,
    /// or you can also register a class with the map type being the concrete instantiation class
    /// </summary>
    public enum UnityType
    {
        /// <summary>
        /// Normal class to be registered as its own type
        /// </summary>
        Class,

        /// <summary>
        /// Register This Interface and map to the concrete type somewhere else (say another class)
        /// </summary>
        Interface
    }
}
