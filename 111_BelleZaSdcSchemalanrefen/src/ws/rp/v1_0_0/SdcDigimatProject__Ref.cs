/*
 * Wraps the text form of a reference to a Digimat project, normally DIGIMATPROJECT, a colon and a
 * GUID. The constructors build that text, and the conversions pass it between the related
 * reference types. Equality, hashing and the GUID accessors read only the part after the last
 * colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDigimatProject__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcDigimatProject__Ref
    	: ISdc__Ref
	{
		/// <summary>
		/// The Guid constructor uses this constant as its prefix, but the string constructor spells
		/// the same word out, so a change to the prefix must be made in both places.
		/// </summary>
		public const string Knuckle = "DIGIMATPROJECT";
		/// <summary>
		/// Each conversion rebuilds the value through the target's string constructor. Source text
		/// that already holds a colon is kept whole, so a converted reference keeps whatever prefix
		/// its source had, and no kind check is made.
		/// </summary>
		public static explicit operator SdcDigimatProject__Ref(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref(SdcDigimatProject__Ref source) => new(source.AsString);
		public static explicit operator SdcDigimatProject__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcDigimatProject__Ref source) => new(source.AsString);
		public static explicit operator SdcDigimatProject__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcDigimatProject__Ref source) => new(source.AsString);
		public static explicit operator SdcDigimatProject__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcDigimatProject__Ref source) => new(source.AsString);

    	public SdcDigimatProject__Ref(string value)
    	{
    		// Only the presence of a colon is checked: "MODEL:abc" is stored unchanged, while
    		// "abc" becomes "DIGIMATPROJECT:abc". A null value throws here.
    		if(value.Contains(":")) AsString = value;
    		else AsString = $"DIGIMATPROJECT:{value}";
   		}
    	public SdcDigimatProject__Ref(Guid source) => AsString = $"{SdcDigimatProject__Ref.Knuckle}:{source.ToString()}";
        public SdcDigimatProject__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }
		[Newtonsoft.Json.JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;
		/// <summary>
		/// Prefixes are ignored, so "DIGIMATPROJECT:abc" and "MODEL:abc", both held in this type,
		/// compare equal.
		/// </summary>
		public static bool operator==(SdcDigimatProject__Ref lhs, SdcDigimatProject__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator!=(SdcDigimatProject__Ref lhs, SdcDigimatProject__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcDigimatProject__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if(obj is SdcDigimatProject__Ref o)
				return Equals(o);
			return false;
		}

		public override int GetHashCode() => GuidString.GetHashCode();
        public static SdcDigimatProject__Ref Empty = new(Guid.Empty);
    	public static readonly Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcDigimatProject);
    }
}
