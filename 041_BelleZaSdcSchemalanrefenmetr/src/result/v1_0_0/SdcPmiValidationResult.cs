/*
 * Records the result of validating one PMI item and includes a struct that refers to such a result
 * by a prefixed GUID string. The result holds the item's name, its ASME, ISO and plus-minus error
 * codes, and optional error text. The name and the three codes are required in JSON and start
 * filled: the name as an empty string and each code as a new object. A new instance can therefore
 * be serialized without extra setup.
 */
using System;
using System.Linq;
using System.ComponentModel;
using JsonSubTypes;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	[JsonObject]

	public class SdcPmiValidationResult : ISdcPmiValidationResult, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PmiValidationResult-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "PmiValidationResult";
		
		/// <summary>
		/// An empty string passes Required.Always, because that setting rejects only a missing key
		/// or a null value.
		/// </summary>
		[JsonProperty("pmiName", Required = Required.Always)]
		
		public string PmiName { set; get; } = "";
		
		[JsonProperty("asmeErrorCode", Required = Required.Always)]
		
		public ISdcASMEGdtErrorCode AsmeErrorCode { set; get; } = new SdcASMEGdtErrorCode();
		
		[JsonProperty("isoErrorCode", Required = Required.Always)]
		
		public ISdcISOGdtErrorCode IsoErrorCode { set; get; } = new SdcISOGdtErrorCode();
		
		[JsonProperty("plusMinusErrorCode", Required = Required.Always)]
		
		public ISdcPlusMinusToleranceErrorCode PlusMinusErrorCode { set; get; } = new SdcPlusMinusToleranceErrorCode();
		
		public SdcPmiValidationResult() { }

		/// <summary>
		/// Each code is cloned through ICloneable, so all three must be non-null and cloneable. The
		/// name and the error text are strings and are shared as they are.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcPmiValidationResult
			{
				PmiName = PmiName,
				AsmeErrorCode = (ISdcASMEGdtErrorCode)((ICloneable)AsmeErrorCode).Clone(),
				IsoErrorCode = (ISdcISOGdtErrorCode)((ICloneable)IsoErrorCode).Clone(),
				PlusMinusErrorCode = (ISdcPlusMinusToleranceErrorCode)((ICloneable)PlusMinusErrorCode).Clone(),
				ErrorString = ErrorString
				
			};
		}
        /// <summary>
        /// A null ErrorString is left out of the written JSON. Because it is optional, it may also
        /// be absent on read.
        /// </summary>
        [JsonProperty("errorString", NullValueHandling = NullValueHandling.Ignore)]
		
		public string ErrorString { set; get; }
		
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	[TypeConverter( typeof( SdcReferenceTypeConverter<SdcPmiValidationResult__Ref> ) )]
	[JsonConverter( typeof( SdcReferenceJsonConverter ) )]
	public readonly struct SdcPmiValidationResult__Ref : ISdc__Ref
	{
		public static explicit operator SdcPmiValidationResult__Ref( Sdc__Ref source )
			=> new SdcPmiValidationResult__Ref( source.AsString );

		public static implicit operator Sdc__Ref( SdcPmiValidationResult__Ref source )
			=> new Sdc__Ref( source.AsString );

		/// <summary>
		/// Input "1234" becomes "PMIVALIDATIONRESULT:1234". GuidString then reads "1234", and
		/// AsGuid throws a FormatException when it tries to parse that.
		/// </summary>
		public SdcPmiValidationResult__Ref( string value )
		{
			if( value.Contains( ":" ) ) AsString = value;
			else AsString = Knuckle + ":" + value;
		}

		public SdcPmiValidationResult__Ref( Guid source )
			=> AsString = Knuckle + ":" + source.ToString();

		/// <summary>
		/// Each call draws a new random GUID.
		/// </summary>
		public SdcPmiValidationResult__Ref()
			: this( Guid.NewGuid() ) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse( GuidString );

		public string GuidString => AsString.Split( ':' ).Last();



		public override string ToString() => AsString;

		/// <summary>
		/// Only GuidString is compared, so two references with different prefixes but the same
		/// final segment are equal.
		/// </summary>
		public static bool operator == ( SdcPmiValidationResult__Ref lhs, SdcPmiValidationResult__Ref rhs )
			=> lhs.GuidString == rhs.GuidString;


		public static bool operator != ( SdcPmiValidationResult__Ref lhs, SdcPmiValidationResult__Ref rhs )
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals( SdcPmiValidationResult__Ref other )
			=> GuidString == other.GuidString;

		public override bool Equals( object? obj )
		{
			if( obj is SdcPmiValidationResult__Ref )
			{
				var asThis = (SdcPmiValidationResult__Ref)obj;
				return Equals( asThis );
			}

			return false;
		}

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode()
			=> GuidString.GetHashCode();

		public static readonly Type TypeReferredTo = typeof( SdcPmiValidationResult );

		public const string Knuckle = "PMIVALIDATIONRESULT";

		public static SdcPmiValidationResult__Ref Empty = new( Guid.Empty );
	}
}
