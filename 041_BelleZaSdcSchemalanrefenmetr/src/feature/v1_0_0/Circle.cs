/*
 * Models a circle feature for Json.NET together with a struct that refers to one circle by GUID.
 * SdcCircle holds a position, a normal, a diameter, an in/out sense and a ulong Id. Each of these
 * is marked Required.Always, so Json.NET rejects input that lacks any of them. SdcCircle__Ref
 * wraps a single "PREFIX:guid" string. Its constructors add the CIRCLE prefix when the string has
 * none, and equality, hashing and AsGuid read only the segment after the last colon.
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
	/// see <see cref="ISdcCircle"/>
	/// </summary>	
	[JsonObject]
	public class SdcCircle : ISdcCircle
	{	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.feature:Circle-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Circle";
		/// <summary>
		/// Title: Position
		/// </summary>
		[JsonProperty("position", Required = Required.Always)]
		public ISdcVector3 Position { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Normal
		/// </summary>
		[JsonProperty("normal", Required = Required.Always)]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Diameter
		/// </summary>
		[JsonProperty("diameter", Required = Required.Always)]
		public double Diameter { get; set; }
		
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
		public SdcCircle() {}
		/// <summary>
		/// Each nested object is cloned through ICloneable, so it must implement that interface or
		/// the cast throws InvalidCastException. A null nested member gives a
		/// NullReferenceException. Diameter and Id are copied as plain values.
		/// </summary>
		public virtual object Clone() {
			return new SdcCircle() {
				Position = (ISdcVector3)((System.ICloneable)this.Position).Clone(),
				Normal = (ISdcVector3)((System.ICloneable)this.Normal).Clone(),
				Diameter = this.Diameter,
				InOutSense = (ISdcInOutSense)((System.ICloneable)this.InOutSense).Clone(),
				Id = this.Id};
		}
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;	
	}

	/// <summary>
	/// This is a model class for metadata.
	/// <br/>Title: Reference to: Circle
	/// <br/>Description: Circle
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCircle__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcCircle__Ref : ISdc__Ref
	{
		public const string Knuckle = "CIRCLE";
		public static SdcCircle__Ref Empty = new SdcCircle__Ref(System.Guid.Empty);
		public static readonly System.Type TypeReferredTo = typeof(SdcCircle);
				
		public static explicit operator SdcCircle__Ref(SdcFeature__Ref source)    { return new SdcCircle__Ref(source.AsString); }
		public static implicit operator SdcFeature__Ref(SdcCircle__Ref source)	 { return new SdcFeature__Ref(source.AsString); }		
		public static explicit operator SdcCircle__Ref(Sdc__Ref source)    { return new SdcCircle__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcCircle__Ref source)	 { return new Sdc__Ref(source.AsString); }		
		/// <summary>
		/// A value that already contains a colon is kept whole, so a reference converted from
		/// another kind keeps that kind's prefix. Otherwise the prefix is added, so "1234" becomes
		/// "CIRCLE:1234". A null value throws NullReferenceException.
		/// </summary>
		public SdcCircle__Ref(string value)
		{         
			if (value.Contains(":"))
				AsString = value;         
			else
				AsString = Knuckle + ":" + value; 
		}
		public SdcCircle__Ref(System.Guid source) : this(source.ToString()) {}
		/// <summary>
		/// new SdcCircle__Ref() draws a random GUID. default(SdcCircle__Ref) skips this constructor
		/// and leaves AsString null, so GuidString would then throw.
		/// </summary>
		public SdcCircle__Ref() : this(System.Guid.NewGuid()) {}
		public string AsString { get; init; }
		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString {			
			get {				
				// Splits on every colon and returns the last piece, so "CIRCLE:1234" gives "1234".
				// Debug.Assert is only checked in debug builds.
				var splits = AsString.Split(':');				
				Debug.Assert(splits.Length > 1);
				return splits.Last();				
			}		
		}
		public override string ToString() { return AsString; }
		/// <summary>
		/// Compares the GUID segments only. Two circle references holding "CIRCLE:1234" and
		/// "FEATURE:1234" are therefore equal, and GetHashCode hashes the same segment so that
		/// hashing stays consistent with ==.
		/// </summary>
		public static bool operator == (SdcCircle__Ref lhs, SdcCircle__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcCircle__Ref lhs, SdcCircle__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcCircle__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj)
		{
			if (obj is SdcCircle__Ref)
			{
				 SdcCircle__Ref other = (SdcCircle__Ref)obj;
				return Equals(other);
			}
			return false;
		}
		public override int GetHashCode() { return GuidString .GetHashCode(); }
	}
}
