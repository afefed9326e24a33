/*
 * Defines typed reference structs and two JSON-serialized entity classes. Each reference struct
 * wraps a text made of a prefix, a colon and an identifier. Its string constructor normalizes the
 * input, and its identity is the text after the last colon, which it uses for equality, hashing
 * and Guid parsing, so the prefix never affects equality. Conversions between reference structs
 * only re-wrap AsString: they are implicit toward the more general reference kinds and explicit
 * back toward the specific one. The entity classes map their properties to fixed JSON names, and
 * Json.NET enforces the fields marked as required.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using Newtonsoft.Json;
using Formatting = Newtonsoft.Json.Formatting;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0 {
	/// <summary>
	/// Reference to an entity implementing ISdcHasPorts; the attached converters handle string and
	/// JSON conversion, while the struct itself stores only the text.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcHasPorts__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcHasPorts__Ref : ISdc__Ref {

		/// <summary>
		/// Prefix that the string constructor adds when the input has no colon, so "abc" becomes
		/// "HASPORTS:abc".
		/// </summary>
		public const string Knuckle = "HASPORTS";

		/// <summary>
		/// Any colon at all leaves the input untouched, so a text with another prefix, such as
		/// "OTHER:abc", is kept as given rather than rewritten. A null value throws on the Contains
		/// call.
		/// </summary>
		public SdcHasPorts__Ref(string value) {
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}

		/// <summary>
		/// Guid.ToString gives the hyphenated form, which has no colon, so the result is always
		/// this prefix, a colon and that text.
		/// </summary>
		public SdcHasPorts__Ref(Guid source)
			: this(Knuckle + ":" + source.ToString()) {
		}
		
		/// <summary>
		/// Each call draws a new random Guid. default(SdcHasPorts__Ref) bypasses this constructor
		/// and leaves AsString null, and GuidString, equality and hashing then throw.
		/// </summary>
		public SdcHasPorts__Ref() 
			: this(Guid.NewGuid()) {
		}

		/// <summary>
		/// Full stored text including the prefix; being init-only, it cannot change after
		/// construction or an object initializer.
		/// </summary>
		public string AsString {
			get;
			init;
		}

		/// <summary>
		/// Not serialized; it is recomputed from AsString on every read. Guid.Parse throws
		/// FormatException when the tail is not a Guid, for example after new
		/// SdcHasPorts__Ref("abc"), whose tail is "abc".
		/// </summary>
		[JsonIgnore]
		public Guid AsGuid {
			get {
				return Guid.Parse(GuidString);
			}
		}

		/// <summary>
		/// Text after the last colon: "HASPORTS:abc" gives "abc" and "a:b:c" gives "c". A text with
		/// no colon, which the init accessor allows, is returned whole.
		/// </summary>
		public string GuidString {
			get {
				return AsString.Split(':').Last();
			}
		}

		/// <summary>
		/// The source text goes through the string constructor, so its own prefix survives whenever
		/// it contains a colon; nothing checks that it names a HASPORTS entity.
		/// </summary>
		public static explicit operator SdcHasPorts__Ref(Sdc__Ref source) {
			return new SdcHasPorts__Ref(source.AsString);
		}

		/// <summary>
		/// Passes the full text, HASPORTS prefix included, to the general reference.
		/// </summary>
		public static implicit operator Sdc__Ref(SdcHasPorts__Ref source) {
			return new Sdc__Ref(source.AsString);
		}

		/// <summary>
		/// Returns the prefixed text, not just the tail that equality uses.
		/// </summary>
		public override string ToString() {
			return this.AsString;
		}

		/// <summary>
		/// Compares tails only, so "HASPORTS:abc" and "X:abc" are equal; != is its exact negation.
		/// </summary>
		public static bool operator ==(SdcHasPorts__Ref lhs, SdcHasPorts__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcHasPorts__Ref lhs, SdcHasPorts__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcHasPorts__Ref other) {
			return GuidString == other.GuidString;
		}

        /// <summary>
        /// Null and boxed values of any other type return false, even another reference struct with
        /// the same tail.
        /// </summary>
        public override bool Equals(object? obj) {
			if(obj is not null)
				if(obj is SdcHasPorts__Ref)
					{ var other = (SdcHasPorts__Ref)obj;
					return Equals(other);
					}
				else
					return false;
		  	else
		  		return false;
		}

		public override int GetHashCode() {
			// Hashes the text after the last colon only, like equality.
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Shared reference built from Guid.Empty; it equals any reference of this type whose tail
		/// is that Guid's text.
		/// </summary>
		public static SdcHasPorts__Ref Empty = new SdcHasPorts__Ref(Guid.Empty);

		/// <summary>
		/// Type the reference points at, here the ISdcHasPorts interface rather than a concrete
		/// class.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(ISdcHasPorts);
}


	/// <summary>
	/// Reference to an ISdcIdentifier entity; it is built and compared exactly like the HASPORTS
	/// reference, with the prefix IDENTIFIER.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcIdentifier__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcIdentifier__Ref : ISdc__Ref {

		public const string Knuckle = "IDENTIFIER";

		public SdcIdentifier__Ref(string value) {
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}

		public SdcIdentifier__Ref(Guid source)
			: this(Knuckle + ":" + source.ToString()) {
		}
		
		public SdcIdentifier__Ref() 
			: this(Guid.NewGuid()) {
		}

		public string AsString {
			get;
			init;
		}

		[JsonIgnore]
		public Guid AsGuid {
			get {
				return Guid.Parse(GuidString);
			}
		}

		public string GuidString {
			get {
				return AsString.Split(':').Last();
			}
		}

		/// <summary>
		/// Conversions to and from SdcBusinessEntity__Ref, SdcBusinessEntityAbstract__Ref and
		/// Sdc__Ref each just pass AsString to the other type's constructor.
		/// </summary>
		public static explicit operator SdcIdentifier__Ref(SdcBusinessEntity__Ref source) {
			return new SdcIdentifier__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntity__Ref(SdcIdentifier__Ref source) {
			return new SdcBusinessEntity__Ref(source.AsString);
		}
		public static explicit operator SdcIdentifier__Ref(SdcBusinessEntityAbstract__Ref source) {
			return new SdcIdentifier__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcIdentifier__Ref source) {
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcIdentifier__Ref(Sdc__Ref source) {
			return new SdcIdentifier__Ref(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcIdentifier__Ref source) {
			return new Sdc__Ref(source.AsString);
		}

		public override string ToString() {
			return this.AsString;
		}

		public static bool operator ==(SdcIdentifier__Ref lhs, SdcIdentifier__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcIdentifier__Ref lhs, SdcIdentifier__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcIdentifier__Ref other) {
			return GuidString == other.GuidString;
		}

        public override bool Equals(object? obj) {
			if(obj is not null)
				if(obj is SdcIdentifier__Ref)
					{ var other = (SdcIdentifier__Ref)obj;
					return Equals(other);
					}
				else
					return false;
		  	else
		  		return false;
		}

		/// <summary>
		/// string.GetHashCode is randomized per process on .NET Core, so these hashes differ
		/// between runs and are not fit for persisting.
		/// </summary>
		public override int GetHashCode() {
			return GuidString.GetHashCode();
		}

		public static SdcIdentifier__Ref Empty = new SdcIdentifier__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(ISdcIdentifier);
}


	/// <summary>
	/// Reference to an ISdcInstanceIdentifier entity with the prefix INSTANCEIDENTIFIER; besides
	/// the general kinds, it also widens implicitly to the identifier reference.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcInstanceIdentifier__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcInstanceIdentifier__Ref : ISdc__Ref {

		public const string Knuckle = "INSTANCEIDENTIFIER";

		public SdcInstanceIdentifier__Ref(string value) {
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}

		public SdcInstanceIdentifier__Ref(Guid source)
			: this(Knuckle + ":" + source.ToString()) {
		}
		
		public SdcInstanceIdentifier__Ref() 
			: this(Guid.NewGuid()) {
		}

		public string AsString {
			get;
			init;
		}

		[JsonIgnore]
		public Guid AsGuid {
			get {
				return Guid.Parse(GuidString);
			}
		}

		public string GuidString {
			get {
				return AsString.Split(':').Last();
			}
		}

		/// <summary>
		/// The identifier reference's text is kept whenever it has a colon, so the result may still
		/// carry the IDENTIFIER prefix; equality ignores this because it reads only the tail.
		/// </summary>
		public static explicit operator SdcInstanceIdentifier__Ref(SdcIdentifier__Ref source) {
			return new SdcInstanceIdentifier__Ref(source.AsString);
		}

		public static implicit operator SdcIdentifier__Ref(SdcInstanceIdentifier__Ref source) {
			return new SdcIdentifier__Ref(source.AsString);
		}
		public static explicit operator SdcInstanceIdentifier__Ref(SdcBusinessEntity__Ref source) {
			return new SdcInstanceIdentifier__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntity__Ref(SdcInstanceIdentifier__Ref source) {
			return new SdcBusinessEntity__Ref(source.AsString);
		}
		public static explicit operator SdcInstanceIdentifier__Ref(SdcBusinessEntityAbstract__Ref source) {
			return new SdcInstanceIdentifier__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcInstanceIdentifier__Ref source) {
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcInstanceIdentifier__Ref(Sdc__Ref source) {
			return new SdcInstanceIdentifier__Ref(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcInstanceIdentifier__Ref source) {
			return new Sdc__Ref(source.AsString);
		}

		public override string ToString() {
			return this.AsString;
		}

		public static bool operator ==(SdcInstanceIdentifier__Ref lhs, SdcInstanceIdentifier__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcInstanceIdentifier__Ref lhs, SdcInstanceIdentifier__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcInstanceIdentifier__Ref other) {
			return GuidString == other.GuidString;
		}

        public override bool Equals(object? obj) {
			if(obj is not null)
				if(obj is SdcInstanceIdentifier__Ref)
					{ var other = (SdcInstanceIdentifier__Ref)obj;
					return Equals(other);
					}
				else
					return false;
		  	else
		  		return false;
		}

		public override int GetHashCode() {
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Built from Guid.Empty with this type's own prefix; it compares equal to the other Empty
		/// values of this file only after conversion to a common type.
		/// </summary>
		public static SdcInstanceIdentifier__Ref Empty = new SdcInstanceIdentifier__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(ISdcInstanceIdentifier);
}


	///<summary>
	///Encapsulates a comment capable of having replies, and replies with more replies etc. Instances carry an overriding name that you can use in application context.
	///<para>Implements `ISdcLinkedComment` which implements `ISdcComment` which implements `ISdcBusinessEntity`.</para>
	///</summary>
	[JsonObject]
	public class SdcLinkedComment : ISdcLinkedComment {

		/// <summary>
		/// JSON type tag that SdcJsonType returns for every instance.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.prd:LinkedComment-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "LinkedComment";

		/// <summary>
		/// Keyed attribute entities; starts empty but can be set to null, which Clone handles
		/// through the null-conditional call.
		/// </summary>
		[JsonProperty("attributes")]
		public System.Collections.Generic.Dictionary<String, ISdcBusinessEntityAbstract>? Attributes { get; set; } = new System.Collections.Generic.Dictionary<String, ISdcBusinessEntityAbstract>();

		/// <summary>
		/// Required.Always makes Json.NET throw when this property is missing or null on reading,
		/// and when it is null on writing.
		/// </summary>
		[JsonProperty("content", Required = Required.Always)]
		public System.String Content { get; set; } = "";

		[JsonProperty("creator", Required = Required.Always)]
		public System.String Creator { get; set; } = "";

		/// <summary>
		/// Replies keyed by string; each value is itself a comment, so threads can nest to any
		/// depth.
		/// </summary>
		[JsonProperty("replies")]
		public System.Collections.Generic.Dictionary<String, ISdcComment>? Replies { get; set; } = new System.Collections.Generic.Dictionary<String, ISdcComment>();

		[JsonProperty("created", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created { get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();

		[JsonProperty("modified", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Modified { get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();

		/// <summary>
		/// When the list is null it is omitted from the JSON instead of being written as null.
		/// </summary>
		[JsonProperty("read", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcUserTimeStamp>? Read { get; set; } = new List<ISdcUserTimeStamp>();

		/// <summary>
		/// Required, so the JSON input must contain this flag even when it is false.
		/// </summary>
		[JsonProperty("resolved", Required = Required.Always)]
		public System.Boolean Resolved { get; set; }

		/// <summary>
		/// Required application-facing name; it defaults to an empty string, which still satisfies
		/// Required.Always on writing.
		/// </summary>
		[JsonProperty("name", Required = Required.Always)]
		public System.String Name { get; set; } = "";

		public SdcLinkedComment() {
		}

		/// <summary>
		/// Builds new dictionaries and a new list, but the entries in them (attribute entities,
		/// reply comments, read stamps) are the same objects as in the original, so editing a reply
		/// through the copy also changes the original. Only Created and Modified are copied through
		/// their own Clone. The ! operator affects only nullability warnings, not the copied
		/// values.
		/// </summary>
		public virtual object Clone() {
			return new SdcLinkedComment {
				Attributes = Attributes?.ToDictionary(entry => entry.Key, entry => entry.Value!),
				Content = Content,
				Resolved = Resolved,
				Creator = Creator,
				Replies = Replies?.ToDictionary(entry => entry.Key, entry => entry.Value!),
				Created = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)Created.Clone(),
				Modified = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)Modified.Clone(),
				Read = Read?.ToList(),
				Name = Name
			};
		}

		/// <summary>
		/// Instance view of SdcStaticJsonType, kept out of the JSON.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType {
			get { return SdcStaticJsonType; }
		}

}

	/// <summary>
	/// Reference to an SdcLinkedComment with the prefix LINKEDCOMMENT; besides the general kinds,
	/// it converts to and from SdcComment__Ref.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcLinkedComment__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcLinkedComment__Ref : ISdc__Ref {

		public const string Knuckle = "LINKEDCOMMENT";

		public SdcLinkedComment__Ref(string value) {
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}

		public SdcLinkedComment__Ref(Guid source)
			: this(Knuckle + ":" + source.ToString()) {
		}
		
		public SdcLinkedComment__Ref() 
			: this(Guid.NewGuid()) {
		}

		public string AsString {
			get;
			init;
		}

		[JsonIgnore]
		public Guid AsGuid {
			get {
				return Guid.Parse(GuidString);
			}
		}

		public string GuidString {
			get {
				return AsString.Split(':').Last();
			}
		}

		/// <summary>
		/// Keeps the comment reference's text unchanged when it has a colon; nothing checks that
		/// the comment is actually a linked one.
		/// </summary>
		public static explicit operator SdcLinkedComment__Ref(SdcComment__Ref source) {
			return new SdcLinkedComment__Ref(source.AsString);
		}

		public static implicit operator SdcComment__Ref(SdcLinkedComment__Ref source) {
			return new SdcComment__Ref(source.AsString);
		}
		public static explicit operator SdcLinkedComment__Ref(SdcBusinessEntity__Ref source) {
			return new SdcLinkedComment__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntity__Ref(SdcLinkedComment__Ref source) {
			return new SdcBusinessEntity__Ref(source.AsString);
		}
		public static explicit operator SdcLinkedComment__Ref(SdcBusinessEntityAbstract__Ref source) {
			return new SdcLinkedComment__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcLinkedComment__Ref source) {
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcLinkedComment__Ref(Sdc__Ref source) {
			return new SdcLinkedComment__Ref(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcLinkedComment__Ref source) {
			return new Sdc__Ref(source.AsString);
		}

		public override string ToString() {
			return this.AsString;
		}

		public static bool operator ==(SdcLinkedComment__Ref lhs, SdcLinkedComment__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcLinkedComment__Ref lhs, SdcLinkedComment__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcLinkedComment__Ref other) {
			return GuidString == other.GuidString;
		}

        public override bool Equals(object? obj) {
			if(obj is not null)
				if(obj is SdcLinkedComment__Ref)
					{ var other = (SdcLinkedComment__Ref)obj;
					return Equals(other);
					}
				else
					return false;
		  	else
		  		return false;
		}

		public override int GetHashCode() {
			return GuidString.GetHashCode();
		}

		public static SdcLinkedComment__Ref Empty = new SdcLinkedComment__Ref(Guid.Empty);

		/// <summary>
		/// Unlike the interface-based references above, this one points at the concrete
		/// SdcLinkedComment class.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(SdcLinkedComment);
	}

	///<summary>
	///Facilitates linking with an Execution.
	///<para>Implements `ISdcLinkToExecution` which implements `ISdcLinkTo` which implements `ISdcBusinessEntity`.</para>
	///</summary>
	[JsonObject]
	public class SdcLinkToExecution : ISdcLinkToExecution {

		/// <summary>
		/// JSON type tag that SdcJsonType returns for every instance.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.prd:LinkToExecution-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "LinkToExecution";

		/// <summary>
		/// Required; it starts as the process-instance reference's Empty value, so a new object
		/// already has a value to write.
		/// </summary>
		[JsonProperty("execution", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.wf.v1_0_0.SdcProcessInstance__Ref Execution { get; set; } = BelleZa.SdcSchema.lanrefen.wf.v1_0_0.SdcProcessInstance__Ref.Empty;

		[JsonProperty("name", Required = Required.Always)]
		public System.String Name { get; set; } = "";

		public SdcLinkToExecution() {
		}

		/// <summary>
		/// Execution and Name are assigned directly to the copy, without a Clone call.
		/// </summary>
		public virtual object Clone() {
			return new SdcLinkToExecution {
				Execution = Execution,
				Name = Name
			};
		}

		[JsonIgnore]
		public string SdcJsonType {
			get { return SdcStaticJsonType; }
		}

}

	/// <summary>
	/// Reference to an SdcLinkToExecution with the prefix LINKTOEXECUTION; it widens to
	/// SdcLinkTo__Ref as well as to the general kinds.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcLinkToExecution__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcLinkToExecution__Ref : ISdc__Ref {

		public const string Knuckle = "LINKTOEXECUTION";

		public SdcLinkToExecution__Ref(string value) {
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}

		public SdcLinkToExecution__Ref(Guid source)
			: this(Knuckle + ":" + source.ToString()) {
		}
		
		public SdcLinkToExecution__Ref() 
			: this(Guid.NewGuid()) {
		}

		public string AsString {
			get;
			init;
		}

		[JsonIgnore]
		public Guid AsGuid {
			get {
				return Guid.Parse(GuidString);
			}
		}

		public string GuidString {
			get {
				return AsString.Split(':').Last();
			}
		}

		/// <summary>
		/// A general link reference's text is kept whenever it has a colon, so its LINKTO prefix
		/// may remain; only the tail counts for equality and AsGuid.
		/// </summary>
		public static explicit operator SdcLinkToExecution__Ref(SdcLinkTo__Ref source) {
			return new SdcLinkToExecution__Ref(source.AsString);
		}

		/// <summary>
		/// The full text goes to SdcLinkTo__Ref, so the resulting reference can still carry the
		/// LINKTOEXECUTION prefix.
		/// </summary>
		public static implicit operator SdcLinkTo__Ref(SdcLinkToExecution__Ref source) {
			return new SdcLinkTo__Ref(source.AsString);
		}
		public static explicit operator SdcLinkToExecution__Ref(SdcBusinessEntity__Ref source) {
			return new SdcLinkToExecution__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntity__Ref(SdcLinkToExecution__Ref source) {
			return new SdcBusinessEntity__Ref(source.AsString);
		}
		public static explicit operator SdcLinkToExecution__Ref(SdcBusinessEntityAbstract__Ref source) {
			return new SdcLinkToExecution__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcLinkToExecution__Ref source) {
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcLinkToExecution__Ref(Sdc__Ref source) {
			return new SdcLinkToExecution__Ref(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcLinkToExecution__Ref source) {
			return new Sdc__Ref(source.AsString);
		}

		public override string ToString() {
			return this.AsString;
		}

		public static bool operator ==(SdcLinkToExecution__Ref lhs, SdcLinkToExecution__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcLinkToExecution__Ref lhs, SdcLinkToExecution__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcLinkToExecution__Ref other) {
			return GuidString == other.GuidString;
		}

        public override bool Equals(object? obj) {
			if(obj is not null)
				if(obj is SdcLinkToExecution__Ref)
					{ var other = (SdcLinkToExecution__Ref)obj;
					return Equals(other);
					}
				else
					return false;
		  	else
		  		return false;
		}

		public override int GetHashCode() {
			return GuidString.GetHashCode();
		}

		public static SdcLinkToExecution__Ref Empty = new SdcLinkToExecution__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(SdcLinkToExecution);
	}

	/// <summary>
	/// Base link reference with the prefix LINKTO, which SdcLinkToExecution__Ref widens to; it
	/// converts only among the general kinds.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcLinkTo__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcLinkTo__Ref : ISdc__Ref {

		public const string Knuckle = "LINKTO";

		public SdcLinkTo__Ref(string value) {
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}

		public SdcLinkTo__Ref(Guid source)
			: this(Knuckle + ":" + source.ToString()) {
		}
		
		public SdcLinkTo__Ref() 
			: this(Guid.NewGuid()) {
		}

		public string AsString {
			get;
			init;
		}

		[JsonIgnore]
		public Guid AsGuid {
			get {
				return Guid.Parse(GuidString);
			}
		}

		public string GuidString {
			get {
				return AsString.Split(':').Last();
			}
		}

		/// <summary>
		/// Passes the business-entity reference's text through the string constructor; nothing
		/// checks that it names a link.
		/// </summary>
		public static explicit operator SdcLinkTo__Ref(SdcBusinessEntity__Ref source) {
			return new SdcLinkTo__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntity__Ref(SdcLinkTo__Ref source) {
			return new SdcBusinessEntity__Ref(source.AsString);
		}
		public static explicit operator SdcLinkTo__Ref(SdcBusinessEntityAbstract__Ref source) {
			return new SdcLinkTo__Ref(source.AsString);
		}

		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcLinkTo__Ref source) {
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcLinkTo__Ref(Sdc__Ref source) {
			return new SdcLinkTo__Ref(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcLinkTo__Ref source) {
			return new Sdc__Ref(source.AsString);
		}

		public override string ToString() {
			return this.AsString;
		}

		public static bool operator ==(SdcLinkTo__Ref lhs, SdcLinkTo__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcLinkTo__Ref lhs, SdcLinkTo__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcLinkTo__Ref other) {
			return GuidString == other.GuidString;
		}

        public override bool Equals(object? obj) {
			if(obj is not null)
				if(obj is SdcLinkTo__Ref)
					{ var other = (SdcLinkTo__Ref)obj;
					return Equals(other);
					}
				else
					return false;
		  	else
		  		return false;
		}

		public override int GetHashCode() {
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Shared reference built from Guid.Empty with the LINKTO prefix.
		/// </summary>
		public static SdcLinkTo__Ref Empty = new SdcLinkTo__Ref(Guid.Empty);

		/// <summary>
		/// Points at the ISdcLinkTo interface, not a concrete class.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(ISdcLinkTo);
}

}
