/*
 * Defines the reference struct for the abstract data-object kind, and a group record that maps
 * string keys to abstract data objects. That kind sits between the concrete data-object references
 * and the broader business-entity and general references. The group serialises its dictionary
 * under "group" and its name under "name", and its Clone rebuilds the dictionary with each value
 * cloned. The group's own reference struct converts implicitly up to the abstract kind and
 * explicitly back down, passing the "PREFIX:guid" text along. Like the other references, it
 * compares by the text after the last colon.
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
	/// Reference to any abstract SDC data object.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataObjectAbstract__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDataObjectAbstract__Ref : ISdc__Ref
	{
		public const string Knuckle = "DATAOBJECTABSTRACT";

		/// <summary>
		/// Only conversions upward to the business-entity and general references are implicit.
		/// Casts down into this type are explicit and accept text of any prefix.
		/// </summary>
		public static explicit operator SdcDataObjectAbstract__Ref(SdcBusinessEntityAbstract__Ref source)
		{
			return new SdcDataObjectAbstract__Ref(source.AsString);
		}
		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDataObjectAbstract__Ref source)
		{
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataObjectAbstract__Ref(Sdc__Ref source)
		{
			return new SdcDataObjectAbstract__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcDataObjectAbstract__Ref source)
		{
			return new Sdc__Ref(source.AsString);
		}

	
		/// <summary>
		/// A colon marks the value as already prefixed and it is kept as is. A bare "1234" becomes
		/// "DATAOBJECTABSTRACT:1234".
		/// </summary>
		public SdcDataObjectAbstract__Ref(string value) {
			if ( value.Contains(":") ) {
				AsString = value;
			} else {
				AsString = "DATAOBJECTABSTRACT:" + value;
			}
		}
		
		public SdcDataObjectAbstract__Ref(Guid source) {
			AsString = "DATAOBJECTABSTRACT:" + source.ToString();
		}

		/// <summary>
		/// new with no arguments draws a fresh random GUID.
		/// </summary>
		public SdcDataObjectAbstract__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// "DATAOBJECTABSTRACT:1234" gives "1234". This piece alone drives equality and hashing.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() {
			return AsString;
		}

		/// <summary>
		/// References of different original kinds are equal here when their GUID text matches,
		/// since the prefix is not compared.
		/// </summary>
		public static bool operator ==(SdcDataObjectAbstract__Ref lhs, SdcDataObjectAbstract__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcDataObjectAbstract__Ref lhs, SdcDataObjectAbstract__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcDataObjectAbstract__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object obj)
		{
			if (obj is SdcDataObjectAbstract__Ref casted) {
				return Equals(casted);
			}
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Reference built from Guid.Empty, and the default Reference of SdcDataObjectReference.
		/// </summary>
		public static SdcDataObjectAbstract__Ref Empty = new SdcDataObjectAbstract__Ref(Guid.Empty);

        /// <summary>
        /// Points at the interface, because this kind stands for any concrete data object.
        /// </summary>
        static public readonly Type TypeReferredTo = typeof(ISdcDataObjectAbstract);

	}

	/// <summary>
	///  
	/// Not sure what the best name for this is. Abstract Data Point or maybe DataSink.
	/// 
/// <br/><br/>Generated from SDC source: ae91d54a-7d79-4647-9639-1b7c5b510ed9
	/// </summary>
	[JsonObject]
	public class SdcDataObjectGroup : ISdcDataObjectGroup
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.rt:DataObjectGroup-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "DataObjectGroup";
		
		/// <summary>
		/// Keys use the default case-sensitive ordinal comparer, and Clone's ToDictionary keeps
		/// that comparer. Without NullValueHandling.Ignore, a null Group is written as an explicit
		/// null.
		/// </summary>
		[JsonProperty("group")]
		public Dictionary<String, ISdcDataObjectAbstract> Group { get; set; } = new Dictionary<String, ISdcDataObjectAbstract>() ;
		
		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; } = "";
		
		public SdcDataObjectGroup() {}
		
		/// <summary>
		/// Group gets a new dictionary with the same keys and cloned entries, so changes to them in
		/// one copy do not show in the other.
		/// </summary>
		public virtual object Clone() {
			return new SdcDataObjectGroup {
				Group = Group.ToDictionary(entry => entry.Key, entry => (ISdcDataObjectAbstract)entry.Value?.Clone()),
				Name = Name
			};
		}
			
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;

	}

	/// <summary>
	///  
	/// Not sure what the best name for this is. Abstract Data Point or maybe DataSink.
	/// 
/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataObjectGroup__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDataObjectGroup__Ref : ISdc__Ref
	{
		public const string Knuckle = "DATAOBJECTGROUP";

		/// <summary>
		/// The abstract reference's text is carried over with its own prefix, so only GuidString is
		/// sure to match the source.
		/// </summary>
		public static explicit operator SdcDataObjectGroup__Ref(SdcDataObjectAbstract__Ref source)
		{
			return new SdcDataObjectGroup__Ref(source.AsString);
		}
		public static implicit operator SdcDataObjectAbstract__Ref(SdcDataObjectGroup__Ref source)
		{
			return new SdcDataObjectAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataObjectGroup__Ref(SdcBusinessEntityAbstract__Ref source)
		{
			return new SdcDataObjectGroup__Ref(source.AsString);
		}
		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcDataObjectGroup__Ref source)
		{
			return new SdcBusinessEntityAbstract__Ref(source.AsString);
		}
		public static explicit operator SdcDataObjectGroup__Ref(Sdc__Ref source)
		{
			return new SdcDataObjectGroup__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcDataObjectGroup__Ref source)
		{
			return new Sdc__Ref(source.AsString);
		}

	
		/// <summary>
		/// Text already holding a colon is kept, and a bare "1234" becomes "DATAOBJECTGROUP:1234".
		/// </summary>
		public SdcDataObjectGroup__Ref(string value) {
			if ( value.Contains(":") ) {
				AsString = value;
			} else {
				AsString = "DATAOBJECTGROUP:" + value;
			}
		}
		
		public SdcDataObjectGroup__Ref(Guid source) {
			AsString = "DATAOBJECTGROUP:" + source.ToString();
		}

		/// <summary>
		/// Creates a reference to a new random GUID.
		/// </summary>
		public SdcDataObjectGroup__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Last colon-separated piece of AsString.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() {
			return AsString;
		}

		/// <summary>
		/// Compares GUID text only, ignoring the prefix.
		/// </summary>
		public static bool operator ==(SdcDataObjectGroup__Ref lhs, SdcDataObjectGroup__Ref rhs) {
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcDataObjectGroup__Ref lhs, SdcDataObjectGroup__Ref rhs) {
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcDataObjectGroup__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object obj)
		{
			if (obj is SdcDataObjectGroup__Ref casted) {
				return Equals(casted);
			}
			return false;
		}

		/// <summary>
		/// Uses the same GuidString that equality does, so equal references hash alike.
		/// </summary>
		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Reference built from Guid.Empty.
		/// </summary>
		public static SdcDataObjectGroup__Ref Empty = new SdcDataObjectGroup__Ref(Guid.Empty);

        static public readonly Type TypeReferredTo = typeof(SdcDataObjectGroup);

	}
}
