namespace Cannoli.UnityBootstrap
{
    /// <summary>
    /// Unity Lifetime. You can use a different lifetime other than the default of singleton if you use this.
    /// See the Unity C# reference for more information. Transient Lifetimes should use custom initialization to prevent injection issues
    /// </summary>
    public enum UnityLifetime
    {
        /// <summary>
        /// Unity Singleton
        /// </summary>
        Singleton,

        /// <summary>
        /// NON-Singleton Lifetime. I.E. Multiple instances may be created as more are asked for
        /// </summary>
        Transient
    }
}
