/*
 * Represents a cylinder feature for Json.NET, plus a struct reference that identifies one cylinder
 * by GUID. SdcCylinder stores a center, an axis, a diameter, a length, an in/out sense and an Id.
 * Every property is Required.Always, so deserialising JSON that lacks one throws
 * JsonSerializationException. The reference struct can be built from a string, a Guid or nothing.
 * All three routes end in the string constructor, which adds the CYLINDER prefix.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 {	
	/// <summary>
	/// see <see cref="ISdcCylinder"/>
	/// </summary>	
	[JsonObject]
	public class SdcCylinder : ISdcCylinder
	{	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.feature:Cylinder-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Cylinder";
		/// <summary>
		/// Title: Center
		/// </summary>
		[JsonProperty("center", Required = Required.Always)]
		public ISdcVector3 Center { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Axis
		/// </summary>
		[JsonProperty("axis", Required = Required.Always)]
		public ISdcVector3 Axis { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Diameter
		/// </summary>
		[JsonProperty("diameter", Required = Required.Always)]
		public double Diameter { get; set; }
		
		/// <summary>
		/// Title: Length
		/// </summary>
		[JsonProperty("length", Required = Required.Always)]
		public double Length { get; set; }
		
		/// <summary>
		/// Title: In Out Sense
		/// </summary>
		[JsonProperty("inOutSense", Required = Required.Always)]
		public ISdcInOutSense InOutSense { get; set; } = new SdcInOutSense();
		
		/// <summary>
		/// Title: Id
		/// </summary>
		[JsonProperty("id", Required = Required.Always)]
		public ulong Id { get; set; }
		public SdcCylinder() {}
		/// <summary>
		/// Builds a new cylinder whose vectors and in/out sense come from their own Clone calls.
		/// The casts back to ISdcVector3 and ISdcInOutSense throw if those clones return another
		/// type.
		/// </summary>
		public virtual object Clone() {
			return new SdcCylinder() {
				Center = (ISdcVector3)((System.ICloneable)this.Center).Clone(),
				Axis = (ISdcVector3)((System.ICloneable)this.Axis).Clone(),
				Diameter = this.Diameter,
				Length = this.Length,
				InOutSense = (ISdcInOutSense)((System.ICloneable)this.InOutSense).Clone(),
				Id = this.Id};
		}
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;	
	}

	/// <summary>
	/// This is a model class for metadata.
	/// <br/>Title: Reference to: Cylinder
	/// <br/>Description: Cylinder
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCylinder__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcCylinder__Ref : ISdc__Ref
	{
		public const string Knuckle = "CYLINDER";
		public static SdcCylinder__Ref Empty = new SdcCylinder__Ref(System.Guid.Empty);
		public static readonly System.Type TypeReferredTo = typeof(SdcCylinder);
				
		public static explicit operator SdcCylinder__Ref(SdcFeature__Ref source)    { return new SdcCylinder__Ref(source.AsString); }
		public static implicit operator SdcFeature__Ref(SdcCylinder__Ref source)	 { return new SdcFeature__Ref(source.AsString); }		
		public static explicit operator SdcCylinder__Ref(Sdc__Ref source)    { return new SdcCylinder__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcCylinder__Ref source)	 { return new Sdc__Ref(source.AsString); }		
		/// <summary>
		/// Any colon counts as a prefix marker. A string such as "X:1234" is therefore stored
		/// unchanged and never gets CYLINDER added.
		/// </summary>
		public SdcCylinder__Ref(string value)
		{         
			if (value.Contains(":"))
				AsString = value;         
			else
				AsString = Knuckle + ":" + value; 
		}
		public SdcCylinder__Ref(System.Guid source) : this(source.ToString()) {}
		/// <summary>
		/// Chains through the Guid constructor with a random GUID. default(SdcCylinder__Ref)
		/// bypasses it and leaves AsString null.
		/// </summary>
		public SdcCylinder__Ref() : this(System.Guid.NewGuid()) {}
		public string AsString { get; init; }
		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString {			
			get {				
				// Keeps the last piece after splitting on every colon, so "CYLINDER:1234" gives
				// "1234". In release builds a string without a colon comes back whole.
				var splits = AsString.Split(':');				
				Debug.Assert(splits.Length > 1);
				return splits.Last();				
			}		
		}
		public override string ToString() { return AsString; }
		public static bool operator == (SdcCylinder__Ref lhs, SdcCylinder__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcCylinder__Ref lhs, SdcCylinder__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcCylinder__Ref other) { return this.GuidString == other.GuidString; }
		/// <summary>
		/// Any object that is not an SdcCylinder__Ref, null included, returns false. Otherwise the
		/// call defers to the Equals that compares GUIDs only.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is SdcCylinder__Ref)
			{
				 SdcCylinder__Ref other = (SdcCylinder__Ref)obj;
				return Equals(other);
			}
			return false;
		}
		/// <summary>
		/// Hashes only the GUID segment, matching Equals so that equal references land in the same
		/// bucket.
		/// </summary>
		public override int GetHashCode() { return GuidString .GetHashCode(); }
	}
}
