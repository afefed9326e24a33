using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System;
using System.Collections.Generic;
using System.Text.Json.Serialization;
using System.Linq;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{

	/// <summary>
	/// Reference to an SdcFileRemote; it widens implicitly to the file, descriptor and generic
	/// kinds.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFileRemote__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcFileRemote__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle = "FILEREMOTE";
				/// <summary>
				/// Narrowing keeps the source string unchanged, prefix included.
				/// </summary>
				public static explicit operator SdcFileRemote__Ref(SdcFile__Ref source) 
		 => new SdcFileRemote__Ref(source.AsString); 
		public static implicit operator SdcFile__Ref(SdcFileRemote__Ref source) 
		 => new SdcFile__Ref(source.AsString); 
		public static explicit operator SdcFileRemote__Ref(SdcDescriptor__Ref source) 
		 => new SdcFileRemote__Ref(source.AsString); 
		public static implicit operator SdcDescriptor__Ref(SdcFileRemote__Ref source) 
		 => new SdcDescriptor__Ref(source.AsString); 
		public static explicit operator SdcFileRemote__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) 
		 => new SdcFileRemote__Ref(source.AsString); 
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFileRemote__Ref source) 
		 => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
		[Newtonsoft.Json.JsonIgnore]
		public static readonly System.Type TypeReferredTo = typeof(SdcFileRemote);
		/// <summary>Create a new SdcFileRemote - when no Guid is provided, it's a bogus id</summary>
		public SdcFileRemote__Ref(string value) 
        => this.AsString = value.Contains(':') ? value
                                               : Knuckle + ":" + value;

        /// <summary>
        /// The stored string is "FILEREMOTE:" followed by the Guid.
        /// </summary>
        public SdcFileRemote__Ref(System.Guid source)
        => this.AsString = Knuckle + ":" + source.ToString();
        public SdcFileRemote__Ref() : this(System.Guid.NewGuid())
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
		/// Equality depends only on the id after the last colon.
		/// </summary>
		public static bool operator ==(SdcFileRemote__Ref lhs, SdcFileRemote__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcFileRemote__Ref lhs, SdcFileRemote__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcFileRemote__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj) => obj is SdcFileRemote__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcFileRemote__Ref Empty = new SdcFileRemote__Ref(System.Guid.Empty);
    }
}

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
    /// <summary>
    /// File held in remote storage; size, remote location, checksum, mime type and creation data
    /// are required in JSON.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcFileRemote : ISdcFileRemote
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.fs:FileRemote-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "FileRemote";
        [Newtonsoft.Json.JsonProperty("remoteName", Required=Newtonsoft.Json.Required.Always)]
	public string RemoteName { get; set; } = string.Empty;
        [Newtonsoft.Json.JsonProperty("remotePath", Required=Newtonsoft.Json.Required.Always)]
	public string RemotePath { get; set; } = string.Empty;
        /// <summary>
        /// Checksum attempts to cover the fewest cases with the greatest confidence. If the checksum is an md5 --
        /// no prefix specified, else it is constructed as such  &quot;CHECKSUM_TYPE:CheckSumContents&quot;.
        /// Not all implementations will support all checksum types.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("checksum", Required=Newtonsoft.Json.Required.Always)]
	public string Checksum { get; set; } = string.Empty;
        /// <summary>
        /// If an upload is in session, this is it's progress in units on the scale of [0 .. 1].
        /// </summary>
        [Newtonsoft.Json.JsonProperty("uploadProgress", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
	public System.Nullable< double > UploadProgress { get; set; } = 1.0;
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
        /// <summary>
        /// Size is declared after Clone but is still required in JSON; it is a UInt64, so negative
        /// values fail to deserialize.
        /// </summary>
        public SdcFileRemote() {}
        /// <summary>
        /// Copies every field, Size included; References becomes a new list and Created is cloned.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcFileRemote
            {
                Size = this.Size,
                RemoteName = this.RemoteName,
                RemotePath = this.RemotePath,
                Checksum = this.Checksum,
                UploadProgress = this.UploadProgress,
                References = this.References.ToList(),
                MimeType = this.MimeType,
                CreatedBy = this.CreatedBy,
                Created = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)this.Created.Clone()
            };
        }
        /// <summary>
        /// The current file size (in bytes).
        /// </summary>
        [Newtonsoft.Json.JsonProperty("size", Required=Newtonsoft.Json.Required.Always)]
	public System.UInt64 Size { get; set; }
        /// <summary>
        /// Excluded from JSON; it always returns this class's type tag.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => global::BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFileRemote.SdcStaticJsonType;
    }
}
