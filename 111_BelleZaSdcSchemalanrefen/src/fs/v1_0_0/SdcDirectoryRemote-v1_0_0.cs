/*
 * Defines a record for a directory held elsewhere and its typed reference. SdcDirectoryRemote__Ref
 * keeps a prefix:guid string, adds the DIRECTORYREMOTE prefix only when the input lacks a colon,
 * and converts to and from descriptor and generic references by passing its string along
 * unchanged. Equality and hashing compare only the text after the last colon. SdcDirectoryRemote
 * carries a remote name, path, checksum, creator and creation time, each required in JSON, and
 * Clone rebuilds it with a copied time value.
 */
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System;
using System.Text.Json.Serialization;
using System.Linq;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDirectoryRemote__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcDirectoryRemote__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle = "DIRECTORYREMOTE";
								[Newtonsoft.Json.JsonIgnore]
		public static readonly System.Type TypeReferredTo = typeof(SdcDirectoryRemote);
		/// <summary>
		/// The descriptor's string goes through the string constructor, so any prefix it already
		/// has before a colon is kept instead of being replaced with DIRECTORYREMOTE.
		/// </summary>
		public static explicit operator SdcDirectoryRemote__Ref(SdcDescriptor__Ref source) 
		 => new SdcDirectoryRemote__Ref(source.AsString); 
		/// <summary>
		/// Widening keeps the exact string, so DIRECTORYREMOTE:abc becomes a descriptor ref reading
		/// DIRECTORYREMOTE:abc.
		/// </summary>
		public static implicit operator SdcDescriptor__Ref(SdcDirectoryRemote__Ref source) 
		 => new SdcDescriptor__Ref(source.AsString); 
		public static explicit operator SdcDirectoryRemote__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) 
		 => new SdcDirectoryRemote__Ref(source.AsString); 
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcDirectoryRemote__Ref source) 
		 => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); 
		/// <summary>Create a new SdcDirectoryRemote - when no Guid is provided, it's a bogus id</summary>
		public SdcDirectoryRemote__Ref(string value) 
        => this.AsString = value.Contains(':') ? value
                                               : Knuckle + ":" + value;

        /// <summary>
        /// Guid.ToString() yields the hyphenated D format, so the result reads DIRECTORYREMOTE
        /// followed by a colon and that text, which AsGuid parses back to the same Guid.
        /// </summary>
        public SdcDirectoryRemote__Ref(System.Guid source)
        => this.AsString = Knuckle + ":" + source.ToString();
        public SdcDirectoryRemote__Ref() : this(System.Guid.NewGuid())
        { }


        /// <summary>
        /// Because of init, an object initializer can replace the whole string and bypass the
        /// prefix rule that the constructors apply.
        /// </summary>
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
		/// Only the trailing guid text is compared, so two refs of this type with different
		/// prefixes but the same guid are equal.
		/// </summary>
		public static bool operator ==(SdcDirectoryRemote__Ref lhs, SdcDirectoryRemote__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcDirectoryRemote__Ref lhs, SdcDirectoryRemote__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcDirectoryRemote__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj) => obj is SdcDirectoryRemote__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Equals any ref of this type whose trailing guid text matches, whatever its prefix.
		/// </summary>
		public static SdcDirectoryRemote__Ref Empty = new SdcDirectoryRemote__Ref(System.Guid.Empty);
    }
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
    [Newtonsoft.Json.JsonObject]
    public class SdcDirectoryRemote : ISdcDirectoryRemote
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.fs:DirectoryRemote-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "DirectoryRemote";
        /// <summary>
        /// Required.Always makes Newtonsoft reject deserialisation when remoteName is missing or
        /// null; the empty-string default only covers instances created in code.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("remoteName", Required=Newtonsoft.Json.Required.Always)]
	public string RemoteName { get; set; } = string.Empty;
        [Newtonsoft.Json.JsonProperty("remotePath", Required=Newtonsoft.Json.Required.Always)]
	public string RemotePath { get; set; } = string.Empty;
        /// <summary>
        /// Checksum of the directory.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("checksum", Required=Newtonsoft.Json.Required.Always)]
	public string Checksum { get; set; } = string.Empty;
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
        /// Leaves every string empty and Created as a new SdcDateTime; an instance serialized in
        /// that state still writes empty strings, since they are not null.
        /// </summary>
        public SdcDirectoryRemote() {}
        public virtual object Clone()
        {
            // The four strings are shared with the original, which is harmless because strings are
            // immutable. Created goes through its own Clone and a cast to ISdcDateTime, which
            // throws if Created is null.
            return new SdcDirectoryRemote
            {
                RemoteName = this.RemoteName,
                RemotePath = this.RemotePath,
                Checksum = this.Checksum,
                CreatedBy = this.CreatedBy,
                Created = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)this.Created.Clone()
            };
        }
        /// <summary>
        /// Returns the static type string per instance; JsonIgnore keeps it out of serialized
        /// output.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => global::BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcDirectoryRemote.SdcStaticJsonType;
    }
}
