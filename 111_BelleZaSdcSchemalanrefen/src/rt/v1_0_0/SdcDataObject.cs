/*
 * Defines a scalar data point record (label, optional unit, hints, details, data-set pointer, a
 * type enum and a name) for Newtonsoft.Json, together with two string-backed reference structs:
 * one for any data object and one for data points specifically. Each reference stores
 * "PREFIX:guid" text and prepends its own prefix only to bare values. Each compares and hashes by
 * the text after the last colon, so references of different kinds that carry the same GUID are
 * equal after conversion. Conversions to wider kinds are implicit and those to narrower kinds
 * explicit, and each passes the text along. The data point's Clone copies its nested parts through
 * their own Clone methods.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using ISdcReference = BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcReference;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
	/// <summary>
	/// Reference to an SDC data object.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataObject__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDataObject__Ref : ISdc__Ref
	{
		public const string Knuckle = "DATAOBJECT";

		/// <summary>
		/// Explicit narrowing does no kind check, so the source text, including its prefix, is
		/// carried over unchanged whenever it contains a colon.
		/// </summary>
		public static explicit operator SdcDataObject__Ref(SdcDataObjectAbstract__Ref source)
		{
			return new SdcDataObject__Ref(source.AsString);
		}
		public static implicit operator SdcDataObjectAbstract__Ref(SdcDataObject__Ref source)
		{
			return new SdcDataObjectAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataObject__Ref(SdcBusinessEntityAbstract__Ref source)
		{
			return new SdcDataObject__Ref(source.AsString);
		}
		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDataObject__Ref source)
		{
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataObject__Ref(Sdc__Ref source)
		{
			return new SdcDataObject__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcDataObject__Ref source)
		{
			return new Sdc__Ref(source.AsString);
		}

	
		/// <summary>
		/// Text containing a colon is kept as given, and a bare value such as "1234" becomes
		/// "DATAOBJECT:1234".
		/// </summary>
		public SdcDataObject__Ref(string value) {
			if ( value.Contains(":") ) {
				AsString = value;
			} else {
				AsString = "DATAOBJECT:" + value;
			}
		}
		
		public SdcDataObject__Ref(Guid source) {
			AsString = "DATAOBJECT:" + source.ToString();
		}

		/// <summary>
		/// A parameterless new gives a fresh random GUID rather than the empty reference.
		/// </summary>
		public SdcDataObject__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Everything after the last colon, so "DATAOBJECT:1234" gives "1234".
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() {
			return AsString;
		}

		/// <summary>
		/// Compares only GuidString, so "DATAOBJECT:1234" and "DATAPOINT:1234" compare equal once
		/// both are held as data-object references.
		/// </summary>
		public static bool operator ==(SdcDataObject__Ref lhs, SdcDataObject__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcDataObject__Ref lhs, SdcDataObject__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcDataObject__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object obj)
		{
			if (obj is SdcDataObject__Ref casted) {
				return Equals(casted);
			}
			return false;
		}

		/// <summary>
		/// Hash from the same GuidString that equality uses, so equal references hash alike.
		/// </summary>
		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Reference built from Guid.Empty, used as the placeholder value.
		/// </summary>
		public static SdcDataObject__Ref Empty = new SdcDataObject__Ref(Guid.Empty);

        /// <summary>
        /// Names the interface rather than a concrete class, unlike the data-point reference below,
        /// which names SdcDataPoint.
        /// </summary>
        static public readonly Type TypeReferredTo = typeof(ISdcDataObject);

	}

	/// <summary>
	///  
	/// Definition for an SDC DataPoint, a scalar variable.
	/// 
/// <br/><br/>Generated from SDC source: ae91d54a-7d79-4647-9639-1b7c5b510ed9
	/// </summary>
	[JsonObject]
	public class SdcDataPoint : ISdcDataPoint
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.rt:DataPoint-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "DataPoint";
		
		/// <summary>
		/// The label for this DataPoint.
		/// </summary>
		[JsonProperty("label")]
		[JsonRequired]
		public string Label { get; set; } = "";
		
		/// <summary>
		/// A null unit is dropped from the JSON instead of being written as null. Clone deep-copies
		/// it.
		/// </summary>
		[JsonProperty("unit", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcReference Unit { get; set; }
		
		/// <summary>
		/// Clone builds a new list of the same strings, and since strings are immutable the copy's
		/// hints are fully independent.
		/// </summary>
		[JsonProperty("hints", NullValueHandling = NullValueHandling.Ignore)]
		public List<String> Hints { get; set; } = new List<String>() ;
		
		[JsonProperty("details", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcDetailsAbstract Details { get; set; }
		
		/// <summary>
		/// An option pointer to a binary payload for this data point.
		/// </summary>
		[JsonProperty("dataSet", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcAbstract DataSet { get; set; }
		
		/// <summary>
		/// This enumeration determines the SDC Type for this point
		/// </summary>
		[JsonProperty("type")]
		public SdcEnum_Type__SdcDataPoint? Type { get; set; } = SdcEnum_Type__SdcDataPoint.Field;
		
		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; } = "";
		
		public SdcDataPoint() {}
		
		/// <summary>
		/// Unit, Details and DataSet are copied through their own Clone and cast back, and null
		/// stays null. Type is copied as a value.
		/// </summary>
		public virtual object Clone() {
			return new SdcDataPoint {
				Label = Label,
				Unit = Unit != null ? (ISdcReference)Unit.Clone() : null,
				Hints = Hints.ToList(),
				Details = Details != null ? (ISdcDetailsAbstract)Details.Clone() : null,
				DataSet = DataSet != null ? (ISdcAbstract)DataSet.Clone() : null,
				Type = Type,
				Name = Name
			};
		}
			
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;

	}

	/// <summary>
	///  
	/// Definition for an SDC DataPoint, a scalar variable.
	/// 
/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataPoint__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDataPoint__Ref : ISdc__Ref
	{
		public const string Knuckle = "DATAPOINT";

		/// <summary>
		/// The source keeps its own prefix, so converting "DATAOBJECT:1234" gives a data-point
		/// reference whose AsString is still "DATAOBJECT:1234" while its GuidString is "1234".
		/// </summary>
		public static explicit operator SdcDataPoint__Ref(SdcDataObject__Ref source)
		{
			return new SdcDataPoint__Ref(source.AsString);
		}
		public static implicit operator SdcDataObject__Ref(SdcDataPoint__Ref source)
		{
			return new SdcDataObject__Ref(source.AsString);
		}
		public static explicit operator SdcDataPoint__Ref(SdcDataObjectAbstract__Ref source)
		{
			return new SdcDataPoint__Ref(source.AsString);
		}
		public static implicit operator SdcDataObjectAbstract__Ref(SdcDataPoint__Ref source)
		{
			return new SdcDataObjectAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataPoint__Ref(SdcBusinessEntityAbstract__Ref source)
		{
			return new SdcDataPoint__Ref(source.AsString);
		}
		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDataPoint__Ref source)
		{
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataPoint__Ref(Sdc__Ref source)
		{
			return new SdcDataPoint__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcDataPoint__Ref source)
		{
			return new Sdc__Ref(source.AsString);
		}

	
		/// <summary>
		/// Text with a colon is stored unchanged, and a bare "1234" becomes "DATAPOINT:1234".
		/// </summary>
		public SdcDataPoint__Ref(string value) {
			if ( value.Contains(":") ) {
				AsString = value;
			} else {
				AsString = "DATAPOINT:" + value;
			}
		}
		
		public SdcDataPoint__Ref(Guid source) {
			AsString = "DATAPOINT:" + source.ToString();
		}

		/// <summary>
		/// Parameterless construction creates a new random GUID.
		/// </summary>
		public SdcDataPoint__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Text after the last colon. Equality and hashing both use it.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() {
			return AsString;
		}

		/// <summary>
		/// The prefix is ignored, so only the part after the last colon decides equality.
		/// </summary>
		public static bool operator ==(SdcDataPoint__Ref lhs, SdcDataPoint__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcDataPoint__Ref lhs, SdcDataPoint__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcDataPoint__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object obj)
		{
			if (obj is SdcDataPoint__Ref casted) {
				return Equals(casted);
			}
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Reference built from Guid.Empty, used as the placeholder value.
		/// </summary>
		public static SdcDataPoint__Ref Empty = new SdcDataPoint__Ref(Guid.Empty);

        static public readonly Type TypeReferredTo = typeof(SdcDataPoint);

	}
}
