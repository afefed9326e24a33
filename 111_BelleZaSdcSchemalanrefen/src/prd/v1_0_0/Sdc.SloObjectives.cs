/*
 * Defines the product-area schema records that are serialized with Newtonsoft.Json, plus a
 * readonly reference struct for each record and one for ports, which names an object by a prefixed
 * identifier string. Each reference holds one string of the form PREFIX:id. Its constructors add
 * the prefix only to bare ids, and equality and hashing look only at the text after the last
 * colon. Implicit operators widen a reference to more general reference types, and explicit
 * operators narrow it back. The record classes start their dictionaries empty and their required
 * references at the matching Empty value, and each Clone copies dictionaries into new ones that
 * share the stored values.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
	/// <summary>
	/// Reference to a port. It widens implicitly to component, has-ports and base references, and
	/// narrowing back needs an explicit cast.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPort__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPort__Ref : ISdc__Ref
	{
		/// <summary>
		/// Prefix written before a bare id, so new SdcPort__Ref("abc") stores "PORT:abc".
		/// </summary>
		public const string Knuckle = "PORT";
		
		/// <summary>
		/// Narrowing passes the source's full AsString to the string constructor below; if that
		/// text contains a colon, it is kept as is, prefix included, rather than re-prefixed with
		/// PORT.
		/// </summary>
		public static explicit operator SdcPort__Ref(SdcComponent__Ref source) => new SdcPort__Ref(source.AsString);

		/// <summary>
		/// Widening hands AsString unchanged to the component reference's constructor.
		/// </summary>
		public static implicit operator SdcComponent__Ref(SdcPort__Ref source) => new SdcComponent__Ref(source.AsString);

		public static explicit operator SdcPort__Ref(SdcHasPorts__Ref source) => new SdcPort__Ref(source.AsString);

		public static implicit operator SdcHasPorts__Ref(SdcPort__Ref source) => new SdcHasPorts__Ref(source.AsString);

		public static explicit operator SdcPort__Ref(Sdc__Ref source) => new SdcPort__Ref(source.AsString);

		public static implicit operator Sdc__Ref(SdcPort__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// A value containing a colon counts as already prefixed and is stored untouched whatever
		/// its prefix, so "PRODUCT:abc" stays "PRODUCT:abc", while a bare "abc" becomes "PORT:abc".
		/// A null value throws NullReferenceException at the Contains call.
		/// </summary>
		public SdcPort__Ref(string value)
		{
			if(value.Contains(":"))
			{	
				AsString = value;
				return;
			}
			
			AsString = $"{Knuckle}:{value}";
		}

		/// <summary>
		/// Guid.ToString() uses the hyphenated format, which has no colons, so GuidString later
		/// recovers exactly this text.
		/// </summary>
		public SdcPort__Ref(Guid source)
		{
			AsString = $"{Knuckle}:{source.ToString()}";
		}

		/// <summary>
		/// Makes a fresh random identifier on every call. default(SdcPort__Ref) skips this
		/// constructor and leaves AsString null.
		/// </summary>
		public SdcPort__Ref() : this(Guid.NewGuid()) { }

		/// <summary>
		/// Set by the constructors or an object initializer, then fixed for the life of the value.
		/// </summary>
		public string AsString { get; init; }

		/// <summary>
		/// Parses the text after the last colon. A reference built from a non-GUID string such as
		/// "PORT:abc" throws FormatException here. It is left out of JSON.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Takes the segment after the last colon, or the whole string when there is none.
		/// "PORT:1a2b" yields "1a2b", and "A:B:C" yields "C".
		/// </summary>
		public string GuidString => AsString.Split(':').Last();
		public override string ToString() => AsString;

		/// <summary>
		/// Compares only the identifier part, so two port references holding "PORT:x" and
		/// "COMPONENT:x" are equal.
		/// </summary>
		static public bool operator ==(SdcPort__Ref lhs, SdcPort__Ref rhs) => lhs.GuidString == rhs.GuidString;

		static public bool operator !=(SdcPort__Ref lhs, SdcPort__Ref rhs) => lhs.GuidString != rhs.GuidString;

		/// <summary>
		/// Follows the same rule as the operators. Equals(object) below returns false for anything
		/// that is not an SdcPort__Ref, even if it has the same identifier text.
		/// </summary>
		public bool Equals(SdcPort__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) { return (obj is SdcPort__Ref t) && Equals(t); }

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Shared placeholder built from Guid.Empty. It equals any port reference whose identifier
		/// part is the same text.
		/// </summary>
		public static SdcPort__Ref Empty = new SdcPort__Ref(Guid.Empty);
		
		/// <summary>
		/// Record type this reference names, readable without an instance.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(SdcPort);
	}
}

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
	/// <summary>
	/// Links a component reference to a map of named business-entity attributes.
	/// </summary>
	[JsonObject]
	public class SdcProduces : 			    
		ISdcProduces
		, ISdcSerializable
		, 
		ICloneable
	{
		/// <summary>
		/// Type tag returned by SdcJsonType. Its pattern is namespace, colon, bare type name,
		/// hyphen, version.
		/// </summary>
		[JsonIgnoreAttribute] public const string SdcStaticJsonType = "lanrefen.prd:Produces-1.0.0";
		[JsonIgnoreAttribute] public const string SdcBareTypeName = "Produces";
		/// <summary>
		/// Newtonsoft throws on deserialization if "componentRef" is missing. Until it is set, the
		/// property holds SdcComponent__Ref.Empty.
		/// </summary>
		[JsonProperty("componentRef")]
		[JsonRequired]
		public SdcComponent__Ref ComponentRef { get; set; }= SdcComponent__Ref.Empty; // type is SdcComponent__Ref

		[JsonProperty("attributes")]
		public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; }= new();

		/// <summary>
		/// Builds a new dictionary with the same keys and values, so adding or removing attributes
		/// on the clone leaves the original alone. The attribute objects themselves are shared.
		/// ToDictionary throws ArgumentNullException if Attributes has been set to null.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcProduces()
			{
				ComponentRef = ComponentRef,
				Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
			};
		}  

		/// <summary>
		/// Instance view of the static tag, skipped by JSON so it is not written as a property.
		/// </summary>
		[JsonIgnoreAttribute]
		public string SdcJsonType => SdcStaticJsonType;
	}

	/// <summary>
	/// Follows the same PREFIX:id scheme as SdcPort__Ref but converts only to and from the base
	/// Sdc__Ref.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcProduces__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcProduces__Ref : ISdc__Ref
	{
		public const string Knuckle = "PRODUCES";
		
		public static explicit operator SdcProduces__Ref(Sdc__Ref source) => new SdcProduces__Ref(source.AsString);

		public static implicit operator Sdc__Ref(SdcProduces__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// A value with a colon is stored verbatim. A bare value gains the PRODUCES prefix, so "x"
		/// becomes "PRODUCES:x".
		/// </summary>
		public SdcProduces__Ref(string value)
		{
			if(value.Contains(":"))
			{	
				AsString = value;
				return;
			}
			
			AsString = $"{Knuckle}:{value}";
		}

		public SdcProduces__Ref(Guid source)
		{
			AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcProduces__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// For "PRODUCES:x" this yields "x", and the equality operators below compare only that
		/// part.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();
		public override string ToString() => AsString;

		static public bool operator ==(SdcProduces__Ref lhs, SdcProduces__Ref rhs) => lhs.GuidString == rhs.GuidString;

		static public bool operator !=(SdcProduces__Ref lhs, SdcProduces__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcProduces__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) { return (obj is SdcProduces__Ref t) && Equals(t); }

		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Placeholder built from Guid.Empty.
		/// </summary>
		public static SdcProduces__Ref Empty = new SdcProduces__Ref(Guid.Empty);
		
		public static readonly Type TypeReferredTo = typeof(SdcProduces);
	}
}

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
	/// <summary>
	/// Holds named manifests and named representations from the test representation namespace. Both
	/// maps start empty and are optional in JSON.
	/// </summary>
	[JsonObject]
	public class SdcProduct : 			    
		ISdcProduct
		, ISdcSerializable
		, 
		ICloneable
	{
		[JsonIgnoreAttribute] public const string SdcStaticJsonType = "lanrefen.prd:Product-1.0.0";
		[JsonIgnoreAttribute] public const string SdcBareTypeName = "Product";
		[JsonProperty("manifests")]
		public Dictionary<string, ISdcManifest> Manifests { get; set; }= new();

		[JsonProperty("reps")]
		public Dictionary<string, BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0.ISdcRepresentation> Reps { get; set; }= new();

		/// <summary>
		/// Creates two new dictionaries over the same value objects. The clone's key sets are
		/// independent, but the manifests and representations inside are shared.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcProduct()
			{
				Manifests = Manifests.ToDictionary(entry => entry.Key, entry => entry.Value),
				Reps = Reps.ToDictionary(entry => entry.Key, entry => entry.Value),
			};
		}  

		[JsonIgnoreAttribute]
		public string SdcJsonType => SdcStaticJsonType;
	}

	/// <summary>
	/// Descriptive product data in which every member is required in JSON. The strings start empty,
	/// and Manufacturer starts as the empty organization reference.
	/// </summary>
	[JsonObject]
	public class SdcProductInformation : 			    
		ISdcProductInformation
		, ISdcBusinessEntity
		, ISdcBusinessEntityAbstract
		, ISdcSerializable
		, 
		ICloneable
	{
		[JsonIgnoreAttribute] public const string SdcStaticJsonType = "lanrefen.prd:ProductInformation-1.0.0";
		[JsonIgnoreAttribute] public const string SdcBareTypeName = "ProductInformation";
		/// <summary>
		/// Newtonsoft rejects input without "manufacturer". The default is only a placeholder for
		/// objects built in code.
		/// </summary>
		[JsonProperty("manufacturer")]
		[JsonRequired]
		public SdcOrganization__Ref Manufacturer { get; set; }= SdcOrganization__Ref.Empty;

		[JsonProperty("series")]
		[JsonRequired]
		public string Series { get; set; }= "";

		[JsonProperty("model")]
		[JsonRequired]
		public string Model { get; set; }= "";

		[JsonProperty("partNumber")]
		[JsonRequired]
		public string PartNumber { get; set; }= "";

		[JsonProperty("description")]
		[JsonRequired]
		public string Description { get; set; }= "";

		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; }= "";

		/// <summary>
		/// Every member is a string or a readonly reference struct, so this copy shares nothing
		/// mutable with the original.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcProductInformation()
			{
				Manufacturer = Manufacturer,
				Series = Series,
				Model = Model,
				PartNumber = PartNumber,
				Description = Description,
				Name = Name,
			};
		}  

		[JsonIgnoreAttribute]
		public string SdcJsonType => SdcStaticJsonType;
	}

	/// <summary>
	/// Widens implicitly to business-entity, abstract business-entity and base references, and
	/// narrowing back needs an explicit cast.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcProductInformation__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcProductInformation__Ref : ISdc__Ref
	{
		public const string Knuckle = "PRODUCTINFORMATION";
		
		public static explicit operator SdcProductInformation__Ref(SdcBusinessEntity__Ref source) => new SdcProductInformation__Ref(source.AsString);

		public static implicit operator SdcBusinessEntity__Ref(SdcProductInformation__Ref source) => new SdcBusinessEntity__Ref(source.AsString);

		public static explicit operator SdcProductInformation__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcProductInformation__Ref(source.AsString);

		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcProductInformation__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

		public static explicit operator SdcProductInformation__Ref(Sdc__Ref source) => new SdcProductInformation__Ref(source.AsString);

		public static implicit operator Sdc__Ref(SdcProductInformation__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// A value with a colon is kept verbatim. Otherwise it is prefixed, so "7" becomes
		/// "PRODUCTINFORMATION:7".
		/// </summary>
		public SdcProductInformation__Ref(string value)
		{
			if(value.Contains(":"))
			{	
				AsString = value;
				return;
			}
			
			AsString = $"{Knuckle}:{value}";
		}

		public SdcProductInformation__Ref(Guid source)
		{
			AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcProductInformation__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		/// <summary>
		/// Throws FormatException when the part after the last colon is not a GUID.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

		public string GuidString => AsString.Split(':').Last();
		public override string ToString() => AsString;

		/// <summary>
		/// References with different prefixes but the same identifier part compare equal.
		/// </summary>
		static public bool operator ==(SdcProductInformation__Ref lhs, SdcProductInformation__Ref rhs) => lhs.GuidString == rhs.GuidString;

		static public bool operator !=(SdcProductInformation__Ref lhs, SdcProductInformation__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcProductInformation__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) { return (obj is SdcProductInformation__Ref t) && Equals(t); }

		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcProductInformation__Ref Empty = new SdcProductInformation__Ref(Guid.Empty);
		
		public static readonly Type TypeReferredTo = typeof(SdcProductInformation);
	}
}

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
	/// <summary>
	/// Product reference that converts only to and from Sdc__Ref.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcProduct__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcProduct__Ref : ISdc__Ref
	{
		public const string Knuckle = "PRODUCT";
		
		public static explicit operator SdcProduct__Ref(Sdc__Ref source) => new SdcProduct__Ref(source.AsString);

		public static implicit operator Sdc__Ref(SdcProduct__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// A value with a colon is stored as given. A bare value gets the PRODUCT prefix.
		/// </summary>
		public SdcProduct__Ref(string value)
		{
			if(value.Contains(":"))
			{	
				AsString = value;
				return;
			}
			
			AsString = $"{Knuckle}:{value}";
		}

		public SdcProduct__Ref(Guid source)
		{
			AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcProduct__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// The text after the last colon drives the equality and hashing below.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();
		public override string ToString() => AsString;

		static public bool operator ==(SdcProduct__Ref lhs, SdcProduct__Ref rhs) => lhs.GuidString == rhs.GuidString;

		static public bool operator !=(SdcProduct__Ref lhs, SdcProduct__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcProduct__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) { return (obj is SdcProduct__Ref t) && Equals(t); }

		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcProduct__Ref Empty = new SdcProduct__Ref(Guid.Empty);
		
		public static readonly Type TypeReferredTo = typeof(SdcProduct);
	}
}

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
	/// <summary>
	/// Named status attribute holding a map of executables from the workflow namespace. "name" is
	/// required in JSON, while "job" is optional and starts empty.
	/// </summary>
	[JsonObject]
	public class SdcServiceStatusAttribte : 			    
		ISdcServiceStatusAttribte
		, ISdcBusinessEntity
		, ISdcBusinessEntityAbstract
		, ISdcSerializable
		, 
		ICloneable
	{
		[JsonIgnoreAttribute] public const string SdcStaticJsonType = "lanrefen.prd:ServiceStatusAttribte-1.0.0";
		[JsonIgnoreAttribute] public const string SdcBareTypeName = "ServiceStatusAttribte";
		[JsonProperty("job")]
		public Dictionary<string, BelleZa.SdcSchema.lanrefen.wf.v1_0_0.ISdcExecutable> Job { get; set; }= new();

		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; }= "";

		/// <summary>
		/// Copies the job map into a new dictionary whose executables are shared with the original.
		/// Name is an immutable string.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcServiceStatusAttribte()
			{
				Job = Job.ToDictionary(entry => entry.Key, entry => entry.Value),
				Name = Name,
			};
		}  

		[JsonIgnoreAttribute]
		public string SdcJsonType => SdcStaticJsonType;
	}

	/// <summary>
	/// Uses the same reference scheme with prefix SERVICESTATUSATTRIBTE and widens to the
	/// business-entity reference types.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcServiceStatusAttribte__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcServiceStatusAttribte__Ref : ISdc__Ref
	{
		public const string Knuckle = "SERVICESTATUSATTRIBTE";
		
		public static explicit operator SdcServiceStatusAttribte__Ref(SdcBusinessEntity__Ref source) => new SdcServiceStatusAttribte__Ref(source.AsString);

		public static implicit operator SdcBusinessEntity__Ref(SdcServiceStatusAttribte__Ref source) => new SdcBusinessEntity__Ref(source.AsString);

		public static explicit operator SdcServiceStatusAttribte__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcServiceStatusAttribte__Ref(source.AsString);

		public static implicit operator SdcBusinessEntityAbstract__Ref(SdcServiceStatusAttribte__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

		public static explicit operator SdcServiceStatusAttribte__Ref(Sdc__Ref source) => new SdcServiceStatusAttribte__Ref(source.AsString);

		public static implicit operator Sdc__Ref(SdcServiceStatusAttribte__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// Kept verbatim if a colon is present. Otherwise "j1" becomes "SERVICESTATUSATTRIBTE:j1".
		/// </summary>
		public SdcServiceStatusAttribte__Ref(string value)
		{
			if(value.Contains(":"))
			{	
				AsString = value;
				return;
			}
			
			AsString = $"{Knuckle}:{value}";
		}

		public SdcServiceStatusAttribte__Ref(Guid source)
		{
			AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcServiceStatusAttribte__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

		public string GuidString => AsString.Split(':').Last();
		public override string ToString() => AsString;

		/// <summary>
		/// Only the identifier parts are compared, whatever the prefixes.
		/// </summary>
		static public bool operator ==(SdcServiceStatusAttribte__Ref lhs, SdcServiceStatusAttribte__Ref rhs) => lhs.GuidString == rhs.GuidString;

		static public bool operator !=(SdcServiceStatusAttribte__Ref lhs, SdcServiceStatusAttribte__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcServiceStatusAttribte__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) { return (obj is SdcServiceStatusAttribte__Ref t) && Equals(t); }

		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcServiceStatusAttribte__Ref Empty = new SdcServiceStatusAttribte__Ref(Guid.Empty);
		
		public static readonly Type TypeReferredTo = typeof(SdcServiceStatusAttribte);
	}
}

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
	/// <summary>
	/// Pairs a user string with a timestamp. Both are required in JSON, and Timestamp starts as a
	/// new SdcDateTime.
	/// </summary>
	[JsonObject]
	public class SdcUserTimeStamp : 			    
		ISdcUserTimeStamp
		, ISdcSerializable
		, 
		ICloneable
	{
		[JsonIgnoreAttribute] public const string SdcStaticJsonType = "lanrefen.prd:UserTimeStamp-1.0.0";
		[JsonIgnoreAttribute] public const string SdcBareTypeName = "UserTimeStamp";
		[JsonProperty("user")]
		[JsonRequired]
		public string User { get; set; }= "";

		[JsonProperty("timestamp")]
		[JsonRequired]
		public ISdcDateTime Timestamp { get; set; }= new SdcDateTime();

		/// <summary>
		/// Unlike the dictionary-based clones, this one clones the timestamp object itself through
		/// its own Clone and casts the result back to ISdcDateTime. A null Timestamp throws
		/// NullReferenceException.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcUserTimeStamp()
			{
				User = User,
				Timestamp = (ISdcDateTime)Timestamp.Clone(),
			};
		}  

		[JsonIgnoreAttribute]
		public string SdcJsonType => SdcStaticJsonType;
	}

	/// <summary>
	/// User-timestamp reference that converts only to and from Sdc__Ref.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcUserTimeStamp__Ref>))]
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcUserTimeStamp__Ref : ISdc__Ref
	{
		public const string Knuckle = "USERTIMESTAMP";
		
		public static explicit operator SdcUserTimeStamp__Ref(Sdc__Ref source) => new SdcUserTimeStamp__Ref(source.AsString);

		public static implicit operator Sdc__Ref(SdcUserTimeStamp__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// A colon means the text is stored untouched. Otherwise the USERTIMESTAMP prefix is added.
		/// </summary>
		public SdcUserTimeStamp__Ref(string value)
		{
			if(value.Contains(":"))
			{	
				AsString = value;
				return;
			}
			
			AsString = $"{Knuckle}:{value}";
		}

		public SdcUserTimeStamp__Ref(Guid source)
		{
			AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcUserTimeStamp__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

		public string GuidString => AsString.Split(':').Last();
		public override string ToString() => AsString;

		static public bool operator ==(SdcUserTimeStamp__Ref lhs, SdcUserTimeStamp__Ref rhs) => lhs.GuidString == rhs.GuidString;

		static public bool operator !=(SdcUserTimeStamp__Ref lhs, SdcUserTimeStamp__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcUserTimeStamp__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) { return (obj is SdcUserTimeStamp__Ref t) && Equals(t); }

		/// <summary>
		/// Hashes the same identifier part that equality compares, so equal references land in the
		/// same hash bucket.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Placeholder built from Guid.Empty.
		/// </summary>
		public static SdcUserTimeStamp__Ref Empty = new SdcUserTimeStamp__Ref(Guid.Empty);
		
		public static readonly Type TypeReferredTo = typeof(SdcUserTimeStamp);
	}
}
