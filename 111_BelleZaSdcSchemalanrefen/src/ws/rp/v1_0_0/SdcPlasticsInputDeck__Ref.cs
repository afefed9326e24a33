/*
 * Identifies a plastics input deck by text of the form PLASTICSINPUTDECK:<guid>. It sits one level
 * below the input deck reference. It widens implicitly to the input deck, model, business entity
 * and generic references, and narrows from each of them only by explicit cast. Equality looks only
 * at the text after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlasticsInputDeck__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPlasticsInputDeck__Ref
    	: ISdc__Ref
	{
		/// <summary>
		/// For example, new SdcPlasticsInputDeck__Ref(g) stores "PLASTICSINPUTDECK:" followed by
		/// g's hyphenated text. That is the same result as passing that GUID text to the string
		/// constructor.
		/// </summary>
		public const string Knuckle = "PLASTICSINPUTDECK";
		public static explicit operator SdcPlasticsInputDeck__Ref(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcInputDeck__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcInputDeck__Ref(SdcPlasticsInputDeck__Ref source) => new(source.AsString);
		/// <summary>
		/// Widening to SdcModel__Ref keeps the full text, so "PLASTICSINPUTDECK:x" becomes a model
		/// reference with that same prefix. Casting it back gives a reference equal to the first.
		/// </summary>
		public static explicit operator SdcPlasticsInputDeck__Ref(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcModel__Ref(SdcPlasticsInputDeck__Ref source) => new(source.AsString);
		public static explicit operator SdcPlasticsInputDeck__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcPlasticsInputDeck__Ref source) => new(source.AsString);
		public static explicit operator SdcPlasticsInputDeck__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcPlasticsInputDeck__Ref source) => new(source.AsString);
		public static explicit operator SdcPlasticsInputDeck__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcPlasticsInputDeck__Ref source) => new(source.AsString);

    	public SdcPlasticsInputDeck__Ref(string value)
    	{
    		if(value.Contains(":")) AsString = value;
    		else AsString = $"PLASTICSINPUTDECK:{value}";
   		}
    	public SdcPlasticsInputDeck__Ref(Guid source) => AsString = $"{SdcPlasticsInputDeck__Ref.Knuckle}:{source.ToString()}";
        public SdcPlasticsInputDeck__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }
		[Newtonsoft.Json.JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);
		/// <summary>
		/// ==, Equals and GetHashCode each split the text again through this property. An AsString
		/// set through init with no colon yields the whole string.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;
		public static bool operator==(SdcPlasticsInputDeck__Ref lhs, SdcPlasticsInputDeck__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator!=(SdcPlasticsInputDeck__Ref lhs, SdcPlasticsInputDeck__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcPlasticsInputDeck__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			// A boxed reference of another type, such as SdcInputDeck__Ref with the same GUID, is
			// not equal here, because the type test fails before any text is compared.
			if(obj is SdcPlasticsInputDeck__Ref o)
				return Equals(o);
			return false;
		}

		public override int GetHashCode() => GuidString.GetHashCode();
        public static SdcPlasticsInputDeck__Ref Empty = new(Guid.Empty);
    	/// <summary>
    	/// This names the concrete deck class; the struct itself stores only text, with no link to
    	/// an instance.
    	/// </summary>
    	public static readonly Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.SdcPlasticsInputDeck);
    }
}
