/*
 * Defines a data-object reference record, which names a target through an abstract data-object
 * reference plus its own name, and the struct used to refer to such a record. Because the target
 * is held as a value-type reference rather than an object, cloning just copies it. Serialising
 * writes that reference through SdcReferenceJsonConverter, which its type declares. The record's
 * reference struct follows the same "PREFIX:guid" scheme as the other references: it converts up
 * implicitly and down explicitly, and compares by the text after the last colon.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
	/// <summary>
	///  
	/// This entity is a reference to a DataObject or a DataObjectGroup.
	/// 
/// <br/><br/>Generated from SDC source: ae91d54a-7d79-4647-9639-1b7c5b510ed9
	/// </summary>
	[JsonObject]
	public class SdcDataObjectReference : ISdcDataObjectReference
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.rt:DataObjectReference-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "DataObjectReference";
		
		/// <summary>
		/// Defaults to SdcDataObjectAbstract__Ref.Empty, so a new record points at the empty
		/// reference until it is set. JsonRequired makes deserialisation fail when "reference" is
		/// absent.
		/// </summary>
		[JsonProperty("reference")]
		[JsonRequired]
		public SdcDataObjectAbstract__Ref Reference { get; set; } = SdcDataObjectAbstract__Ref.Empty;
		
		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; } = "";
		
		public SdcDataObjectReference() {}
		
		/// <summary>
		/// Reference is a readonly struct holding only a string, so plain assignment gives the copy
		/// its own value and no Clone call is needed.
		/// </summary>
		public virtual object Clone() {
			return new SdcDataObjectReference {
				Reference = Reference,
				Name = Name
			};
		}
			
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;

	}

	/// <summary>
	///  
	/// This entity is a reference to a DataObject or a DataObjectGroup.
	/// 
/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataObjectReference__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDataObjectReference__Ref : ISdc__Ref
	{
		public const string Knuckle = "DATAOBJECTREFERENCE";

		/// <summary>
		/// The source's prefix survives the cast, so "DATAOBJECTABSTRACT:1234" stays as it is and
		/// only its GUID part identifies it.
		/// </summary>
		public static explicit operator SdcDataObjectReference__Ref(SdcDataObjectAbstract__Ref source)
		{
			return new SdcDataObjectReference__Ref(source.AsString);
		}
		public static implicit operator SdcDataObjectAbstract__Ref(SdcDataObjectReference__Ref source)
		{
			return new SdcDataObjectAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataObjectReference__Ref(SdcBusinessEntityAbstract__Ref source)
		{
			return new SdcDataObjectReference__Ref(source.AsString);
		}
		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDataObjectReference__Ref source)
		{
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataObjectReference__Ref(Sdc__Ref source)
		{
			return new SdcDataObjectReference__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcDataObjectReference__Ref source)
		{
			return new Sdc__Ref(source.AsString);
		}

	
		/// <summary>
		/// A colon means the text is kept unchanged, and a bare "1234" becomes
		/// "DATAOBJECTREFERENCE:1234".
		/// </summary>
		public SdcDataObjectReference__Ref(string value) {
			if ( value.Contains(":") ) {
				AsString = value;
			} else {
				AsString = "DATAOBJECTREFERENCE:" + value;
			}
		}
		
		public SdcDataObjectReference__Ref(Guid source) {
			AsString = "DATAOBJECTREFERENCE:" + source.ToString();
		}

		/// <summary>
		/// Parameterless construction makes a fresh random GUID.
		/// </summary>
		public SdcDataObjectReference__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Takes the text after the last colon, so "DATAOBJECTREFERENCE:1234" gives "1234".
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() {
			return AsString;
		}

		/// <summary>
		/// Prefixes are ignored, and only the GUID text decides equality.
		/// </summary>
		public static bool operator ==(SdcDataObjectReference__Ref lhs, SdcDataObjectReference__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcDataObjectReference__Ref lhs, SdcDataObjectReference__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcDataObjectReference__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object obj)
		{
			if (obj is SdcDataObjectReference__Ref casted) {
				return Equals(casted);
			}
			return false;
		}

		public override int GetHashCode()
		{
			// Hash of the same GuidString that equality compares.
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Reference built from Guid.Empty.
		/// </summary>
		public static SdcDataObjectReference__Ref Empty = new SdcDataObjectReference__Ref(Guid.Empty);

        static public readonly Type TypeReferredTo = typeof(SdcDataObjectReference);

	}
}
