/*
 * Defines a fixture assembly as a Newtonsoft-serialized object, together with the typed reference
 * struct that identifies it. The object keeps its identity in FixtureAssemblyRef, which is written
 * as "_id". It also exposes that identity as the general Sdc__Ref, through an implicit conversion
 * declared on the struct. The reference holds one string of the form KNUCKLE:guid. Construction
 * adds the FIXTUREASSEMBLY knuckle only when the input has no colon, and equality and hashing look
 * only at the text after the last colon. Conversions to and from broader reference types pass that
 * string through the same constructor.
 */
using System.Linq;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System.ComponentModel;
using System;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    #region JSON Object
    [JsonObject()]
    public class SdcFixtureAssembly : ISdcFixtureAssembly
    {
        /// <summary>
        /// The full type declaration, without the version number.
        /// </summary>
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.vm:FixtureAssembly-1.0.0";
        /// <summary>
        /// The bare name of the type, without version or namespace.
        /// </summary>
        [JsonIgnore()]
        public const string SdcBareTypeName = "FixtureAssembly";
        /// <summary>
        /// The typed reference for this object as the base reference type of Sdc__Ref.
        /// </summary>
        [JsonIgnore()]
        public Sdc__Ref Ref => FixtureAssemblyRef;
        /// <summary>
        /// Defaults to Empty, which wraps Guid.Empty, so a newly built object has no fresh identity
        /// until a reference is assigned.
        /// </summary>
        [JsonProperty("_id")]
        public SdcFixtureAssembly__Ref FixtureAssemblyRef { get; set; } = SdcFixtureAssembly__Ref.Empty;

        // ISdcHardwareAssembly
        [JsonProperty("machineAssembly"), JsonRequired()]
        public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;
        [JsonProperty("instances")]
        public Dictionary<string, ISdcComponentInstance> Instances { get; set; } = new();
        [JsonProperty("name"), JsonRequired()]
        public string Name { get; set; } = "";
        [JsonProperty("attributes")]
        public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new();

        // ISdcAssembly
        [JsonProperty("parameterDeclarations")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new();
        [JsonProperty("parameterValues")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } = new();

        // ISdcHasPorts
        [JsonProperty("ports")]
        public Dictionary<string, ISdcPort> Ports { get; set; } = new();

        public SdcFixtureAssembly()
        {
        }

        /// <summary>
        /// Copies the reference structs by value and clones the timestamps, controller information
        /// and derived-from object only when they are non-null. The four dictionaries are rebuilt
        /// with ToDictionary, so adding or removing keys on the clone leaves the source unchanged,
        /// but the values in them are the same objects as in the source. A dictionary set to null
        /// makes ToDictionary throw ArgumentNullException.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcFixtureAssembly()
            {
                FixtureAssemblyRef = this.FixtureAssemblyRef,

                MachineAssembly = this.MachineAssembly,
                CreationTimestamp = (ISdcDateTime)CreationTimestamp?.Clone(),
                LastModifiedTimestamp = (ISdcDateTime)LastModifiedTimestamp?.Clone(),
                ControllerInformation = (ISdcControllerInformation)ControllerInformation?.Clone(),
                ReadOnly = this.ReadOnly,
                Instances = Instances.ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = this.Name,
                Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
                DerivedFrom = (ISdcDerivedFromAbstract)DerivedFrom?.Clone(),

                ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),

                Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value)
            };
        }
    	/// <summary>
    	/// With NullValueHandling.Ignore, a null optional member is left out of the JSON on write
    	/// instead of being written as null.
    	/// </summary>
    	[JsonProperty("creationTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDateTime CreationTimestamp { get; set; }
        [JsonProperty("lastModifiedTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDateTime LastModifiedTimestamp { get; set; }
        [JsonProperty("controllerInformation", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcControllerInformation ControllerInformation { get; set; }
        /// <summary>
        /// JsonRequired, as on machineAssembly and name, makes Newtonsoft reject input that lacks
        /// this key; being a bool, an unset value is written as false.
        /// </summary>
        [JsonProperty("readOnly"), JsonRequired()]
        public bool ReadOnly { get; set; }
        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDerivedFromAbstract DerivedFrom { get; set; }
    	/// <summary>
    	/// Returns the versioned type constant; JsonIgnore keeps it out of the serialized members.
    	/// </summary>
    	[JsonIgnore()]
    	public string SdcJsonType => SdcStaticJsonType;
    }
    #endregion

    #region Reference Type
    /// <summary>
    /// The FixtureAssembly reference type.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcFixtureAssembly__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcFixtureAssembly__Ref : ISdc__Ref
    {
        /// <summary>
        /// The reference type knuckle for FixtureAssembly.
        /// </summary>
        public const string Knuckle = "FIXTUREASSEMBLY";

		/// <summary>
		/// Shared default for FixtureAssemblyRef; its AsString is the knuckle, a colon and the text
		/// of Guid.Empty.
		/// </summary>
		public static SdcFixtureAssembly__Ref Empty = new SdcFixtureAssembly__Ref(Guid.Empty);

		#region Operators
        /// <summary>
        /// Narrowing conversions are explicit and widening ones implicit. Both kinds pass the
        /// source's AsString to the string constructor, which keeps a string holding a colon whole,
        /// so a source of HARDWAREASSEMBLY:g stays HARDWAREASSEMBLY:g and does not gain this type's
        /// knuckle.
        /// </summary>
        public static explicit operator SdcFixtureAssembly__Ref(SdcHardwareAssembly__Ref source) => new (source.AsString);
        public static implicit operator SdcHardwareAssembly__Ref(SdcFixtureAssembly__Ref source) => new (source.AsString);
		public static explicit operator SdcFixtureAssembly__Ref(SdcAssembly__Ref source) => new (source.AsString);
        public static implicit operator SdcAssembly__Ref(SdcFixtureAssembly__Ref source) => new (source.AsString);
		public static explicit operator SdcFixtureAssembly__Ref(SdcComponent__Ref source) => new (source.AsString);
        public static implicit operator SdcComponent__Ref(SdcFixtureAssembly__Ref source) => new (source.AsString);
		public static explicit operator SdcFixtureAssembly__Ref(SdcHasPorts__Ref source) => new (source.AsString);
        public static implicit operator SdcHasPorts__Ref(SdcFixtureAssembly__Ref source) => new (source.AsString);
		public static explicit operator SdcFixtureAssembly__Ref(Sdc__Ref source) => new (source.AsString);
        public static implicit operator Sdc__Ref(SdcFixtureAssembly__Ref source) => new (source.AsString);
		#endregion
        #region ISdc__Ref Implementation
        /// <summary>
        /// Instantiate a new instance of a SdcFixtureAssembly__Ref.
        /// </summary>
        /// <param name="value">Unique enough string to key off of</param>
        public SdcFixtureAssembly__Ref(string value)
        {
            // A string with a colon is taken as already qualified, whatever knuckle it carries; a
            // null value throws here from Contains.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // A bare value gains the knuckle, so "abc" becomes "FIXTUREASSEMBLY:abc".
                AsString = $"{Knuckle}:{value}";
            }
        }
        /// <summary>
        /// New up a new ref from a supposedly unique source, probably a Guid.
        /// </summary>
        /// <param name="source">Unique thingy.</param>
        public SdcFixtureAssembly__Ref(Guid source) { AsString = $"{Knuckle}:{source.ToString()}"; }
        /// <summary>
        /// Instantiate a new instance of the reference type with a new guid.
        /// </summary>
        public SdcFixtureAssembly__Ref() : this(Guid.NewGuid()){}
        /// <summary>
        /// The string represenation of the reference, including the knuckle.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// Get the Guid of the GuidString property.
        /// </summary>
        [JsonIgnore()]
        public Guid AsGuid => Guid.Parse(GuidString);
        /// <summary>
        /// This is the string form of the AsGuid property.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        /// <summary>
        /// The string-y part of the ref.
        /// </summary>
        /// <returns>As you might expect</returns>
        public override string ToString() => AsString;


        /// <summary>
        /// Compares only GuidString, the text after the last colon, as an ordinal, case-sensitive
        /// string comparison. So FIXTUREASSEMBLY:x and HARDWAREASSEMBLY:x held in this type are
        /// equal, while the same guid written in different letter case is unequal.
        /// </summary>
        public static bool operator == (SdcFixtureAssembly__Ref lhs, SdcFixtureAssembly__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator != (SdcFixtureAssembly__Ref lhs, SdcFixtureAssembly__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcFixtureAssembly__Ref other)
        {
            return GuidString == other.GuidString;
        }


        /// <summary>
        /// Only a boxed SdcFixtureAssembly__Ref can match; a boxed reference of any other type
        /// gives false even when its guid text is the same.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is SdcFixtureAssembly__Ref other)
            {
                return Equals(other);
            }
            return false;
        }


        /// <summary>
        /// Hashes the same GuidString that equality compares, so references that are equal also
        /// hash alike and find each other as dictionary keys.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// The object type this reference points at, kept beside the knuckle for code that needs
        /// the referenced type at run time.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(SdcFixtureAssembly);
        #endregion
    }
    #endregion
}
