using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System;
using System.Collections.Generic;
using System.Text.Json.Serialization;
using System.Linq;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{

	/// <summary>
	/// Reference to an SdcFileBinary; it widens implicitly to the file, descriptor and generic
	/// kinds and narrows explicitly from each of them.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFileBinary__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcFileBinary__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle = "FILEBINARY";
				/// <summary>
				/// The prefix is not rewritten, so a value made from an SdcFile__Ref keeps the file
				/// kind's prefix.
				/// </summary>
				public static explicit operator SdcFileBinary__Ref(SdcFile__Ref source) 
		 => new SdcFileBinary__Ref(source.AsString); 
		public static implicit operator SdcFile__Ref(SdcFileBinary__Ref source) 
		 => new SdcFile__Ref(source.AsString); 
		public static explicit operator SdcFileBinary__Ref(SdcDescriptor__Ref source) 
		 => new SdcFileBinary__Ref(source.AsString); 
		public static implicit operator SdcDescriptor__Ref(SdcFileBinary__Ref source) 
		 => new SdcDescriptor__Ref(source.AsString); 
		public static explicit operator SdcFileBinary__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) 
		 => new SdcFileBinary__Ref(source.AsString); 
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFileBinary__Ref source) 
		 => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
		[Newtonsoft.Json.JsonIgnore]
		public static readonly System.Type TypeReferredTo = typeof(SdcFileBinary);
		/// <summary>Create a new SdcFileBinary - when no Guid is provided, it's a bogus id</summary>
		public SdcFileBinary__Ref(string value) 
        => this.AsString = value.Contains(':') ? value
                                               : Knuckle + ":" + value;

        /// <summary>
        /// The stored string is "FILEBINARY:" followed by the 36-character Guid.
        /// </summary>
        public SdcFileBinary__Ref(System.Guid source)
        => this.AsString = Knuckle + ":" + source.ToString();
        public SdcFileBinary__Ref() : this(System.Guid.NewGuid())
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
		/// Compares only the trailing id, so a binary-file reference and a remote-file reference
		/// that share one id also match once both are widened to SdcFile__Ref.
		/// </summary>
		public static bool operator ==(SdcFileBinary__Ref lhs, SdcFileBinary__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcFileBinary__Ref lhs, SdcFileBinary__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcFileBinary__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj) => obj is SdcFileBinary__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcFileBinary__Ref Empty = new SdcFileBinary__Ref(System.Guid.Empty);
    }
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
    /// <summary>
    /// File whose bytes are held inline; contents and references are left out of JSON when null,
    /// and a missing one keeps its empty-list default.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcFileBinary : ISdcFileBinary
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.fs:FileBinary-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "FileBinary";
        /// <summary>
        /// Raw file data encapsulated as a sequence of signed bytes. Population of this
        /// collection is not constrained - therefore this type can serve equally well as a
        /// representation of an actual File as well as this file's representation as
        /// a transport object.
        /// If one populates the FileBinary's contents, the Size of the file is induced -eliminating the
        /// field from the file's schema (the functionality is still maintained).
        /// </summary>
        [Newtonsoft.Json.JsonProperty("contents", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
	public System.Collections.Generic.List< sbyte > Contents { get; set; } = new System.Collections.Generic.List< sbyte >();
        /// <summary>
        /// File references.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("references", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
	public System.Collections.Generic.List< BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref > References { get; set; } = new System.Collections.Generic.List< BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref >();
        /// <summary>
        /// The file's mime type. We're going to start with an alphanumerically sorted list (some common types):
        /// 
        /// application/javascript
        /// application/json
        /// application/pdf
        /// application/rtf
        /// application/rtx
        /// application/text
        /// application/vnd-WhatEver
        /// application/vnd.ms-excel
        /// application/x-www-data-urlencoded
        /// application/zip
        /// application/x-tar
        /// browser-utilities
        /// deployable-assembly
        /// deployable-pak
        /// image/cgm
        /// image/gif
        /// image/jpeg
        /// image/png
        /// image/psd
        /// image/tiff
        /// image/vnd.wap.wbmp
        /// image/wmf
        /// image/x-xbitmap
        /// multipart/alternative
        /// multipart/form-data
        /// text/css
        /// text/plain
        /// text/html
        /// text/sgml
        /// text/tab-separated-values
        /// text/vcard
        /// text/xml
        /// text/xsl
        /// 
        /// Most of the more common mime types are straightforward --some, like "signage-directory" are synthesized for this context.
        /// When using deployable-* MimeTypes, they serve a similar function as registry entries. Example, "deployable-assembly"
        /// is a signal to the Deployment Our with Spinalcord that the associated file manager treat the file as a dependency that
        /// should be exposed to the managed application, essentially a .dll.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("mimeType", Required=Newtonsoft.Json.Required.Always)]
	public string MimeType { get; set; } = string.Empty;
        /// <summary>
        /// Username of the individual who created this file.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("createdBy", Required=Newtonsoft.Json.Required.Always)]
	public string CreatedBy { get; set; } = string.Empty;
        /// <summary>
        /// ISO 8601 conforming datetime of when file was created (UTC time zone).
        /// </summary>
        [Newtonsoft.Json.JsonProperty("created", Required=Newtonsoft.Json.Required.Always)]
	public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created { get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();
        public SdcFileBinary() {}
        /// <summary>
        /// Both lists get new instances of their own; the sbyte values and the reference structs
        /// are copied by value, and Created is cloned.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcFileBinary
            {
                Contents = this.Contents.ToList(),
                References = this.References.ToList(),
                MimeType = this.MimeType,
                CreatedBy = this.CreatedBy,
                Created = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)this.Created.Clone()
            };
        }
        /// <summary>
        /// Excluded from JSON; it always returns this class's type tag.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => global::BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFileBinary.SdcStaticJsonType;
    }
}
