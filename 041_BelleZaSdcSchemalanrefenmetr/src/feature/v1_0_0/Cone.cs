/*
 * Describes a cone feature as a Json.NET model together with a value-type reference to it. SdcCone
 * carries a center, an axis, a size at center, an angle from axis to surface, a length, an in/out
 * sense and an Id, and all of them are required on deserialisation. Its nested members start as
 * fresh instances, so a newly constructed cone has no null children. SdcCone__Ref keeps its
 * identity in AsString. Its conversions to and from the feature-level and generic reference types
 * pass that full string, prefix included, to the other type's constructor.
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
	/// see <see cref="ISdcCone"/>
	/// </summary>	
	[JsonObject]
	public class SdcCone : ISdcCone
	{	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.feature:Cone-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Cone";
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
		/// Title: Size At Center
		/// </summary>
		[JsonProperty("sizeAtCenter", Required = Required.Always)]
		public double SizeAtCenter { get; set; }
		
		/// <summary>
		/// Title: AngleFromAxisToSurface
		/// </summary>
		[JsonProperty("angleFromAxisToSurface", Required = Required.Always)]
		public double AngleFromAxisToSurface { get; set; }
		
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
		public SdcCone() {}
		/// <summary>
		/// The doubles and Id are copied by value, so changing them on the copy leaves the original
		/// alone. Center, Axis and InOutSense each get their own Clone call, and the cast throws if
		/// a member does not implement ICloneable.
		/// </summary>
		public virtual object Clone() {
			return new SdcCone() {
				Center = (ISdcVector3)((System.ICloneable)this.Center).Clone(),
				Axis = (ISdcVector3)((System.ICloneable)this.Axis).Clone(),
				SizeAtCenter = this.SizeAtCenter,
				AngleFromAxisToSurface = this.AngleFromAxisToSurface,
				Length = this.Length,
				InOutSense = (ISdcInOutSense)((System.ICloneable)this.InOutSense).Clone(),
				Id = this.Id};
		}
		/// <summary>
		/// Gives instance-based code the same tag as SdcStaticJsonType. JsonIgnore keeps this
		/// property out of the serialised properties.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;	
	}

	/// <summary>
	/// This is a model class for metadata.
	/// <br/>Title: Reference to: Cone
	/// <br/>Description: Cone
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCone__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcCone__Ref : ISdc__Ref
	{
		public const string Knuckle = "CONE";
		public static SdcCone__Ref Empty = new SdcCone__Ref(System.Guid.Empty);
		public static readonly System.Type TypeReferredTo = typeof(SdcCone);
				
		/// <summary>
		/// The conversion is explicit because the string is taken as it is, with no check of the
		/// kind. A source holding "CIRCLE:1234" yields a cone reference that is still prefixed
		/// CIRCLE.
		/// </summary>
		public static explicit operator SdcCone__Ref(SdcFeature__Ref source)    { return new SdcCone__Ref(source.AsString); }
		public static implicit operator SdcFeature__Ref(SdcCone__Ref source)	 { return new SdcFeature__Ref(source.AsString); }		
		public static explicit operator SdcCone__Ref(Sdc__Ref source)    { return new SdcCone__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcCone__Ref source)	 { return new Sdc__Ref(source.AsString); }		
		public SdcCone__Ref(string value)
		{         
			// The colon test decides between keeping an already prefixed string and adding the
			// CONE prefix. For example, "1234" becomes "CONE:1234".
			if (value.Contains(":"))
				AsString = value;         
			else
				AsString = Knuckle + ":" + value; 
		}
		public SdcCone__Ref(System.Guid source) : this(source.ToString()) {}
		public SdcCone__Ref() : this(System.Guid.NewGuid()) {}
		public string AsString { get; init; }
		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString {			
			get {				
				var splits = AsString.Split(':');				
				Debug.Assert(splits.Length > 1);
				return splits.Last();				
			}		
		}
		public override string ToString() { return AsString; }
		/// <summary>
		/// Equality and GetHashCode both rest on GuidString alone. References that differ only in
		/// their prefix are therefore equal and hash alike.
		/// </summary>
		public static bool operator == (SdcCone__Ref lhs, SdcCone__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcCone__Ref lhs, SdcCone__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcCone__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj)
		{
			if (obj is SdcCone__Ref)
			{
				 SdcCone__Ref other = (SdcCone__Ref)obj;
				return Equals(other);
			}
			return false;
		}
		public override int GetHashCode() { return GuidString .GetHashCode(); }
	}
}
