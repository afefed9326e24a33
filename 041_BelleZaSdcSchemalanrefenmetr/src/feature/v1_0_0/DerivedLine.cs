/*
 * Models a derived line feature, given by a center, a vector, a length and an Id, for Json.NET. It
 * also defines a reference struct that names such a line by GUID. The line has no in/out sense, so
 * Clone copies only two vectors and two scalars. The struct stores strings of the form
 * "DERIVEDLINE:guid". It converts implicitly to the feature and generic reference types and
 * explicitly back from them.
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
	/// see <see cref="ISdcDerivedLine"/>
	/// </summary>	
	[JsonObject]
	public class SdcDerivedLine : ISdcDerivedLine
	{	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.feature:DerivedLine-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "DerivedLine";
		/// <summary>
		/// Title: Center
		/// </summary>
		[JsonProperty("center", Required = Required.Always)]
		public ISdcVector3 Center { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Vector
		/// </summary>
		[JsonProperty("vector", Required = Required.Always)]
		public ISdcVector3 Vector { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Length
		/// </summary>
		[JsonProperty("length", Required = Required.Always)]
		public double Length { get; set; }
		
		/// <summary>
		/// Title: Id
		/// </summary>
		[JsonProperty("id", Required = Required.Always)]
		public ulong Id { get; set; }
		public SdcDerivedLine() {}
		/// <summary>
		/// Center and Vector are cloned through ICloneable, and Length and Id are copied directly.
		/// A null vector makes this method throw NullReferenceException.
		/// </summary>
		public virtual object Clone() {
			return new SdcDerivedLine() {
				Center = (ISdcVector3)((System.ICloneable)this.Center).Clone(),
				Vector = (ISdcVector3)((System.ICloneable)this.Vector).Clone(),
				Length = this.Length,
				Id = this.Id};
		}
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;	
	}

	/// <summary>
	/// This is a model class for metadata.
	/// <br/>Title: Reference to: Derived Line
	/// <br/>Description: DerivedLine
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDerivedLine__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDerivedLine__Ref : ISdc__Ref
	{
		public const string Knuckle = "DERIVEDLINE";
		public static SdcDerivedLine__Ref Empty = new SdcDerivedLine__Ref(System.Guid.Empty);
		public static readonly System.Type TypeReferredTo = typeof(SdcDerivedLine);
				
		/// <summary>
		/// Narrowing hands source.AsString to the string constructor, which keeps any value that
		/// contains a colon as it is. No check confirms that the source refers to a derived line.
		/// </summary>
		public static explicit operator SdcDerivedLine__Ref(SdcFeature__Ref source)    { return new SdcDerivedLine__Ref(source.AsString); }
		public static implicit operator SdcFeature__Ref(SdcDerivedLine__Ref source)	 { return new SdcFeature__Ref(source.AsString); }		
		public static explicit operator SdcDerivedLine__Ref(Sdc__Ref source)    { return new SdcDerivedLine__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcDerivedLine__Ref source)	 { return new Sdc__Ref(source.AsString); }		
		public SdcDerivedLine__Ref(string value)
		{         
			if (value.Contains(":"))
				AsString = value;         
			else
				AsString = Knuckle + ":" + value; 
		}
		public SdcDerivedLine__Ref(System.Guid source) : this(source.ToString()) {}
		/// <summary>
		/// Calling new with no arguments yields a random GUID. default(SdcDerivedLine__Ref) leaves
		/// AsString null, so GuidString, AsGuid and equality would throw.
		/// </summary>
		public SdcDerivedLine__Ref() : this(System.Guid.NewGuid()) {}
		public string AsString { get; init; }
		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString {			
			get {				
				// Splits on every colon, so "DERIVEDLINE:1234" yields "1234". The assert is not
				// checked in release builds.
				var splits = AsString.Split(':');				
				Debug.Assert(splits.Length > 1);
				return splits.Last();				
			}		
		}
		public override string ToString() { return AsString; }
		public static bool operator == (SdcDerivedLine__Ref lhs, SdcDerivedLine__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcDerivedLine__Ref lhs, SdcDerivedLine__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		/// <summary>
		/// Compares only the GUID segments. The prefix plays no part in equality.
		/// </summary>
		public bool Equals(SdcDerivedLine__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj)
		{
			if (obj is SdcDerivedLine__Ref)
			{
				 SdcDerivedLine__Ref other = (SdcDerivedLine__Ref)obj;
				return Equals(other);
			}
			return false;
		}
		public override int GetHashCode() { return GuidString .GetHashCode(); }
	}
}
