/*
 * Defines a directory record and its typed reference. SdcDirectory__Ref stores a prefix:guid
 * string and adds the DIRECTORY prefix only when the input has no colon. It converts to and from
 * the descriptor and generic references by handing its string across, and equality uses only the
 * part after the last colon. SdcDirectory maps named child descriptors, a creator and a creation
 * time to JSON keys. It reports its schema type string through SdcJsonType, and Clone copies the
 * dictionary and the time value into a new instance.
 */
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System;
using System.Collections.Generic;
using System.Text.Json.Serialization;
using System.Linq;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{

	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDirectory__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcDirectory__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle = "DIRECTORY";
								[Newtonsoft.Json.JsonIgnore]
		public static readonly System.Type TypeReferredTo = typeof(SdcDirectory);
		/// <summary>
		/// A descriptor ref made by its constructors already contains a colon, so its prefix is
		/// kept: converting DESCRIPTOR:abc gives a directory ref whose AsString is still
		/// DESCRIPTOR:abc.
		/// </summary>
		public static explicit operator SdcDirectory__Ref(SdcDescriptor__Ref source) 
		 => new SdcDirectory__Ref(source.AsString); 
		/// <summary>
		/// The string passes through unchanged, so DIRECTORY:abc becomes a descriptor ref with that
		/// same text, which compares equal to any descriptor ref ending in abc.
		/// </summary>
		public static implicit operator SdcDescriptor__Ref(SdcDirectory__Ref source) 
		 => new SdcDescriptor__Ref(source.AsString); 
		public static explicit operator SdcDirectory__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) 
		 => new SdcDirectory__Ref(source.AsString); 
		/// <summary>
		/// Sdc__Ref keeps any string containing a colon, so the DIRECTORY prefix survives the
		/// widening.
		/// </summary>
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcDirectory__Ref source) 
		 => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); 
		/// <summary>Create a new SdcDirectory - when no Guid is provided, it's a bogus id</summary>
		public SdcDirectory__Ref(string value) 
        => this.AsString = value.Contains(':') ? value
                                               : Knuckle + ":" + value;

        public SdcDirectory__Ref(System.Guid source)
        => this.AsString = Knuckle + ":" + source.ToString();
        /// <summary>
        /// Only an explicit new call runs this and draws a fresh Guid; default(SdcDirectory__Ref)
        /// leaves AsString null.
        /// </summary>
        public SdcDirectory__Ref() : this(System.Guid.NewGuid())
        { }


        public string AsString { get; init; }

        /// <summary>
        /// Extract the Guid from the SdcReference
        /// </summary>
        /// <returns>The guid</returns>
		[Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        /// <summary>
        /// Extracts the Guid string from the end portion of the SdcReference
        /// </summary>
        /// <returns>The string repr of the guid</returns>
        public string GuidString => this.AsString.Split(':').Last();


        public override string ToString() => this.AsString;

		/// <summary>
		/// Equality ignores the prefix: DIRECTORY:abc equals DESCRIPTOR:abc once both are this
		/// type.
		/// </summary>
		public static bool operator ==(SdcDirectory__Ref lhs, SdcDirectory__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcDirectory__Ref lhs, SdcDirectory__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcDirectory__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj) => obj is SdcDirectory__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcDirectory__Ref Empty = new SdcDirectory__Ref(System.Guid.Empty);
    }
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
    [Newtonsoft.Json.JsonObject]
    public class SdcDirectory : ISdcDirectory
    {
        /// <summary>
        /// Returned by SdcJsonType on every instance; as a constant it is never written as a JSON
        /// property.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.fs:Directory-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Directory";
        /// <summary>
        /// Collection of ISdcDescriptor objects (files or directories) referenced by name.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("contains")]
	public System.Collections.Generic.Dictionary< string, ISdcDescriptor > Contains { get; set; } = new System.Collections.Generic.Dictionary< string, ISdcDescriptor >();
        /// <summary>
        /// Username of the individual who created this directory.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("createdBy", Required=Newtonsoft.Json.Required.Always)]
	public string CreatedBy { get; set; } = string.Empty;
        /// <summary>
        /// ISO 8601 conforming datetime of when directory was created (UTC time zone).
        /// </summary>
        [Newtonsoft.Json.JsonProperty("created", Required=Newtonsoft.Json.Required.Always)]
	public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created { get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();
        /// <summary>
        /// Leaves Contains empty, CreatedBy empty and Created as a new SdcDateTime, so a directory
        /// built in code starts with no entries.
        /// </summary>
        public SdcDirectory() {}
        public virtual object Clone()
        {
            // The new dictionary holds the same keys, so adding or removing entries on the clone
            // leaves the original untouched, but both dictionaries point at the same
            // ISdcDescriptor objects. Created goes through its own Clone and a cast back to
            // ISdcDateTime, which throws if Created is null; CreatedBy is an immutable string and
            // is shared.
            return new SdcDirectory
            {
                Contains = this.Contains.ToDictionary(entry => entry.Key, entry => entry.Value),
                CreatedBy = this.CreatedBy,
                Created = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)this.Created.Clone()
            };
        }
        /// <summary>
        /// Gives instance-level access to the static type string while JsonIgnore keeps it out of
        /// serialized output.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => global::BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDirectory.SdcStaticJsonType;
    }
}
