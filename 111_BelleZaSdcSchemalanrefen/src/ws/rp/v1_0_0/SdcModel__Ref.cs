/*
 * Represents a reference to a model as MODEL:<guid> text; the Digimat project, input deck and
 * plastics input deck references all widen to it. It converts implicitly to the business entity
 * and generic reference types and explicitly back from them, each time by passing the stored text
 * to the target's string constructor.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcModel__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcModel__Ref
    	: ISdc__Ref
	{
		public const string Knuckle = "MODEL";
		public static explicit operator SdcModel__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcModel__Ref source) => new(source.AsString);
		public static explicit operator SdcModel__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcModel__Ref source) => new(source.AsString);
		/// <summary>
		/// Narrowing does not look at the prefix, so any text containing a colon is accepted as a
		/// model reference.
		/// </summary>
		public static explicit operator SdcModel__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcModel__Ref source) => new(source.AsString);

    	public SdcModel__Ref(string value)
    	{
    		if(value.Contains(":")) AsString = value;
    		else AsString = $"MODEL:{value}";
   		}
    	public SdcModel__Ref(Guid source) => AsString = $"{SdcModel__Ref.Knuckle}:{source.ToString()}";
        public SdcModel__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }
		[Newtonsoft.Json.JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);
		/// <summary>
		/// For example, "MODEL:1f0c" gives "1f0c". With several colons only the last segment is
		/// used, so "a:b:c" gives "c".
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;
		public static bool operator==(SdcModel__Ref lhs, SdcModel__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator!=(SdcModel__Ref lhs, SdcModel__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcModel__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if(obj is SdcModel__Ref o)
				return Equals(o);
			return false;
		}

		/// <summary>
		/// This hashes the same text that Equals compares, so equal references get equal hash codes
		/// whatever their prefix.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();
        public static SdcModel__Ref Empty = new(Guid.Empty);
    	public static readonly Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0.ISdcModel);
    }
}
