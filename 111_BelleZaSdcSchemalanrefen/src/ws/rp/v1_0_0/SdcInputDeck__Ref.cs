/*
 * Holds a reference to an input deck as text of the form INPUTDECK:<guid>. It converts both ways
 * to the model, business entity and generic reference types: widening is implicit and narrowing is
 * explicit. Equality and hashing compare only the text after the last colon, and the GUID is
 * parsed from that text on demand.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcInputDeck__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcInputDeck__Ref
    	: ISdc__Ref
	{
		public const string Knuckle = "INPUTDECK";
		public static explicit operator SdcInputDeck__Ref(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref(SdcInputDeck__Ref source) => new(source.AsString);
		public static explicit operator SdcInputDeck__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcInputDeck__Ref source) => new(source.AsString);
		public static explicit operator SdcInputDeck__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcInputDeck__Ref source) => new(source.AsString);
		public static explicit operator SdcInputDeck__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcInputDeck__Ref source) => new(source.AsString);

    	public SdcInputDeck__Ref(string value)
    	{
    		if(value.Contains(":")) AsString = value;
    		else AsString = $"INPUTDECK:{value}";
   		}
    	/// <summary>
    	/// Guid's default ToString gives the hyphenated 36-character form, which AsGuid can parse
    	/// back.
    	/// </summary>
    	public SdcInputDeck__Ref(Guid source) => AsString = $"{SdcInputDeck__Ref.Knuckle}:{source.ToString()}";
        /// <summary>
        /// Each new() call gets a fresh random GUID. default(SdcInputDeck__Ref) bypasses this
        /// constructor and leaves AsString null, so GuidString, comparison and hashing then throw.
        /// </summary>
        public SdcInputDeck__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }
		[Newtonsoft.Json.JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;
		public static bool operator==(SdcInputDeck__Ref lhs, SdcInputDeck__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator!=(SdcInputDeck__Ref lhs, SdcInputDeck__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcInputDeck__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if(obj is SdcInputDeck__Ref o)
				return Equals(o);
			return false;
		}

		public override int GetHashCode() => GuidString.GetHashCode();
        public static SdcInputDeck__Ref Empty = new(Guid.Empty);
    	/// <summary>
    	/// This points at the interface rather than at a concrete class, unlike the Digimat project
    	/// reference.
    	/// </summary>
    	public static readonly Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.ISdcInputDeck);
    }
}
