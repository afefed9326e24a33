namespace Cannoli.UnityBootstrap
{
    using System;

    /// <summary>
    /// Represents a Type in the Unity System, with its source DLL
    /// </summary>
    public class TypeContainer
    {
        /// <summary>
        /// Gets the type of the unity type or unity interface
        /// </summary>
        public Type Type { get; }

        /// <summary>
        /// What is the source DLL for this type (for debugging)
        /// </summary>
        public string Source { get; }

        /// <summary>
        /// Creates a new instance of TypeContainer
        /// </summary>
        /// <param name="i_Type">The type</param>
        /// <param name="i_Source">The source path</param>
        public TypeContainer(Type i_Type, string i_Source)
        {
            // Source is kept only to say in trace output which file a type came from.
            this.Type = i_Type;
            this.Source = i_Source;
        }
    }

    /// <summary>
    /// Attribute that defines a class unity. 
    /// Put before your class with just the default parameters for an auto-initialized singleton class
    /// </summary>
    public class Unity : Attribute
    {
        /// <summary>
        /// Gets or sets the behavior.
        /// </summary>
        /// <value>
        /// The behavior.
        /// </value>
        public UnityBehavior Behavior { get; set; }

        /// <summary>
        /// Gets or sets the type.
        /// </summary>
        /// <value>
        /// The type.
        /// </value>
        public UnityType Type { get; set; }

        /// <summary>
        /// Gets or sets the lifetime.
        /// </summary>
        /// <value>
        /// The lifetime.
        /// </value>
        public UnityLifetime Lifetime { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="Unity" /> class.
        /// </summary>
        /// <param name="i_Behavior">The behavior.</param>
        /// <param name="i_Type">Type of the i.</param>
        /// <param name="i_Lifetime">The lifetime.</param>
        public Unity(UnityBehavior i_Behavior = UnityBehavior.AutoRegister, UnityType i_Type = UnityType.Class, UnityLifetime i_Lifetime = UnityLifetime.Singleton)
        {
            // With no arguments the marker means: register automatically, as its own class, as one
            // shared instance.
            this.Behavior = i_Behavior;
            this.Type = i_Type;
            this.Lifetime = i_Lifetime;
        }
    }
}
