/*
 * Wraps an identifier string of the form prefix:guid as a small value type, read and written
 * through the shared reference converters named in its attributes. Constructors add the DESCRIPTOR
 * prefix only when the input has no colon. The Guid accessors read whatever follows the last
 * colon, and equality and hashing use only that trailing part, so refs that differ only in prefix
 * compare equal.
 */
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.ComponentModel;
using System.Linq;
using System.Text.Json.Serialization;

namespace BelleZa.SdcSchema.lanrefen.fs.v1_0_0
{
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDescriptor__Ref>))]
    public readonly struct SdcDescriptor__Ref : ISdc__Ref
    {
        public const string Knuckle = "DESCRIPTOR";
		[Newtonsoft.Json.JsonIgnore]
		public static readonly System.Type TypeReferredTo = typeof(ISdcDescriptor);
				/// <summary>
				/// A Sdc__Ref built by its constructors already holds a colon, so its prefix is
				/// kept: NONE:abc stays NONE:abc here rather than becoming DESCRIPTOR:abc.
				/// </summary>
				public static explicit operator SdcDescriptor__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) 
		 => new SdcDescriptor__Ref(source.AsString); 
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcDescriptor__Ref source) 
		 => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); 
		/// <summary>Create a new SdcDescriptor - when no Guid is provided, it's a bogus id</summary>
		public SdcDescriptor__Ref(string value) 
        => this.AsString = value.Contains(':')   ? value
                                               : Knuckle + ":" + value;

        public SdcDescriptor__Ref(System.Guid source)
        => this.AsString = Knuckle + ":" + source.ToString();
        /// <summary>
        /// Runs only for an explicit new SdcDescriptor__Ref(), giving a fresh random id; default
        /// values and array slots skip it and keep a null AsString, on which GuidString throws.
        /// </summary>
        public SdcDescriptor__Ref() : this(System.Guid.NewGuid())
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
		/// Compares only the text after the last colon with ordinal string equality, so
		/// DESCRIPTOR:abc and NONE:abc are equal, while the same guid in different letter case is
		/// not.
		/// </summary>
		public static bool operator ==(SdcDescriptor__Ref lhs, SdcDescriptor__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcDescriptor__Ref lhs, SdcDescriptor__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcDescriptor__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj) => obj is SdcDescriptor__Ref other && Equals(other);

		/// <summary>
		/// Hashes the same trailing text that equality compares, so refs that are equal also land
		/// in the same dictionary bucket.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcDescriptor__Ref Empty = new SdcDescriptor__Ref(System.Guid.Empty);
    }
}
