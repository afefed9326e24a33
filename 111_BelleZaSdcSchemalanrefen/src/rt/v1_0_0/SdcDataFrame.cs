/*
 * Holds a labelled data frame record (an optional index dimension plus a list of data-point
 * columns) that Newtonsoft.Json writes and reads under the keys shown, and a string-backed
 * reference struct that points to such a frame by GUID. The record's Clone copies the index
 * through its own Clone, but gives the copy a fresh list that holds the same column objects. The
 * reference stores its text as "PREFIX:guid" and converts to and from broader reference kinds by
 * handing that text to the other kind's constructor. Two references are equal when the part after
 * the last colon matches.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
	/// <summary>
	///  
	/// Definition for an SDC DataFrame, a process based on a relational model.
	/// 
/// <br/><br/>Generated from SDC source: ae91d54a-7d79-4647-9639-1b7c5b510ed9
	/// </summary>
	[JsonObject]
	public class SdcDataFrame : ISdcDataFrame
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.rt:DataFrame-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "DataFrame";
		
		/// <summary>
		/// The label for this DataFrame.
		/// </summary>
		[JsonProperty("label")]
		[JsonRequired]
		public string Label { get; set; } = "";
		
		/// <summary>
		/// The new Index. Subclasses SHALL refine to onlt allow allow DataPointReferences. The columns, however, can SdcDataPoint.Type
		/// </summary>
		[JsonProperty("index", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcDimension Index { get; set; }
		
		/// <summary>
		/// A null list is left out of the JSON rather than written as null.
		/// </summary>
		[JsonProperty("columns", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcDataPoint> Columns { get; set; } = new List<ISdcDataPoint>() ;
		
		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; } = "";
		
		public SdcDataFrame() {}
		
		public virtual object Clone() {
			// Index is deep-copied through its own Clone, and null stays null. Columns.ToList()
			// makes a new list, so adding or removing columns on the copy leaves the original's
			// list alone, but both lists share the same column objects.
			return new SdcDataFrame {
				Label = Label,
				Index = Index != null ? (ISdcDimension)Index.Clone() : null,
				Columns = Columns.ToList(),
				Name = Name
			};
		}
			
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;

	}

	/// <summary>
	///  
	/// Definition for an SDC DataFrame, a process based on a relational model.
	/// 
/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataFrame__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDataFrame__Ref : ISdc__Ref
	{
		public const string Knuckle = "DATAFRAME";

		/// <summary>
		/// Narrowing casts are explicit and do no check, so text of any prefix becomes a frame
		/// reference. Widening casts are implicit.
		/// </summary>
		public static explicit operator SdcDataFrame__Ref(SdcDataObject__Ref source)
		{
			return new SdcDataFrame__Ref(source.AsString);
		}
		public static implicit operator SdcDataObject__Ref(SdcDataFrame__Ref source)
		{
			return new SdcDataObject__Ref(source.AsString);
		}
		public static explicit operator SdcDataFrame__Ref(SdcDataObjectAbstract__Ref source)
		{
			return new SdcDataFrame__Ref(source.AsString);
		}
		public static implicit operator SdcDataObjectAbstract__Ref(SdcDataFrame__Ref source)
		{
			return new SdcDataObjectAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataFrame__Ref(SdcBusinessEntityAbstract__Ref source)
		{
			return new SdcDataFrame__Ref(source.AsString);
		}
		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDataFrame__Ref source)
		{
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataFrame__Ref(Sdc__Ref source)
		{
			return new SdcDataFrame__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcDataFrame__Ref source)
		{
			return new Sdc__Ref(source.AsString);
		}

	
		/// <summary>
		/// A value that already contains a colon is kept whole, prefix and all, so
		/// "DATAOBJECT:1234" stays "DATAOBJECT:1234" rather than being re-tagged. A bare "1234"
		/// becomes "DATAFRAME:1234".
		/// </summary>
		public SdcDataFrame__Ref(string value) {
			if ( value.Contains(":") ) {
				AsString = value;
			} else {
				AsString = "DATAFRAME:" + value;
			}
		}
		
		public SdcDataFrame__Ref(Guid source) {
			AsString = "DATAFRAME:" + source.ToString();
		}

		/// <summary>
		/// new SdcDataFrame__Ref() yields a reference to a freshly generated GUID, not to the empty
		/// one.
		/// </summary>
		public SdcDataFrame__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Takes the last colon-separated piece, so "DATAFRAME:1234" gives "1234".
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() {
			return AsString;
		}

		/// <summary>
		/// Equality ignores the prefix, so a frame reference made from "DATAOBJECT:1234" equals one
		/// made from "1234", because both have GuidString "1234".
		/// </summary>
		public static bool operator ==(SdcDataFrame__Ref lhs, SdcDataFrame__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcDataFrame__Ref lhs, SdcDataFrame__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcDataFrame__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object obj)
		{
			if (obj is SdcDataFrame__Ref casted) {
				return Equals(casted);
			}
			return false;
		}

		/// <summary>
		/// Hashing the same GuidString that equality compares keeps equal references hashing alike
		/// in sets and dictionaries.
		/// </summary>
		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Reference built from Guid.Empty, which serves as the placeholder value.
		/// </summary>
		public static SdcDataFrame__Ref Empty = new SdcDataFrame__Ref(Guid.Empty);

        static public readonly Type TypeReferredTo = typeof(SdcDataFrame);

	}
}
