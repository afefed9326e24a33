/*
 * Defines a plus-minus request error, whose JSON has a required error code plus optional error
 * text and optional feature and tolerance tuples. A struct in the same file refers to such an
 * error by a prefixed GUID string. Clone copies the error deeply through each part's own Clone.
 * The reference struct decides identity on the text after its last colon only.
 */
using System;
using System.Linq;
using System.ComponentModel;
using JsonSubTypes;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	[JsonObject]

	public class SdcPlusMinusRequestError : ISdcPlusMinusRequestError, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PlusMinusRequestError-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "PlusMinusRequestError";
		
		/// <summary>
		/// With Required.Always, Newtonsoft rejects JSON in which errorCode is missing or null. The
		/// initializer gives each new instance its own code object.
		/// </summary>
		[JsonProperty("errorCode", Required = Required.Always)]
		
		public ISdcPlusMinusToleranceErrorCode ErrorCode { set; get; } = new SdcPlusMinusToleranceErrorCode();
		
		public SdcPlusMinusRequestError() { }

		/// <summary>
		/// ErrorCode is cloned without a null check, so it must be non-null and implement
		/// ICloneable, or the cast or the call throws. The two tuples may be null and stay null in
		/// the copy.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcPlusMinusRequestError
			{
				ErrorCode = (ISdcPlusMinusToleranceErrorCode)((ICloneable)ErrorCode).Clone(),
				ErrorString = ErrorString,
				FeatureError = FeatureError == null ? null : (ISdcResultTuple)((ICloneable)FeatureError).Clone(),
				ToleranceError = ToleranceError == null ? null : (ISdcResultTuple)((ICloneable)ToleranceError).Clone()
				
			};
		}
        /// <summary>
        /// With NullValueHandling.Ignore, a null ErrorString is left out of the written JSON
        /// instead of being written as null.
        /// </summary>
        [JsonProperty("errorString", NullValueHandling = NullValueHandling.Ignore)]
		
		public string ErrorString { set; get; }
        [JsonProperty("featureError", NullValueHandling = NullValueHandling.Ignore)]
		
		public ISdcResultTuple FeatureError { set; get; }
        [JsonProperty("toleranceError", NullValueHandling = NullValueHandling.Ignore)]
		
		public ISdcResultTuple ToleranceError { set; get; }
		
		/// <summary>
		/// Not serialized. Every instance returns the same SdcStaticJsonType text.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	[TypeConverter( typeof( SdcReferenceTypeConverter<SdcPlusMinusRequestError__Ref> ) )]
	[JsonConverter( typeof( SdcReferenceJsonConverter ) )]
	public readonly struct SdcPlusMinusRequestError__Ref : ISdc__Ref
	{
		public static explicit operator SdcPlusMinusRequestError__Ref( Sdc__Ref source )
			=> new SdcPlusMinusRequestError__Ref( source.AsString );

		public static implicit operator Sdc__Ref( SdcPlusMinusRequestError__Ref source )
			=> new Sdc__Ref( source.AsString );

		public SdcPlusMinusRequestError__Ref( string value )
		{
			if( value.Contains( ":" ) ) AsString = value;
			else AsString = Knuckle + ":" + value;
		}

		public SdcPlusMinusRequestError__Ref( Guid source )
			=> AsString = Knuckle + ":" + source.ToString();

		public SdcPlusMinusRequestError__Ref()
			: this( Guid.NewGuid() ) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse( GuidString );

		public string GuidString => AsString.Split( ':' ).Last();



		public override string ToString() => AsString;

		/// <summary>
		/// Uses ordinal string equality, so case matters. "X:ABC" and "X:abc" differ, while "X:abc"
		/// and "Y:abc" match.
		/// </summary>
		public static bool operator == ( SdcPlusMinusRequestError__Ref lhs, SdcPlusMinusRequestError__Ref rhs )
			=> lhs.GuidString == rhs.GuidString;


		public static bool operator != ( SdcPlusMinusRequestError__Ref lhs, SdcPlusMinusRequestError__Ref rhs )
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals( SdcPlusMinusRequestError__Ref other )
			=> GuidString == other.GuidString;

		public override bool Equals( object? obj )
		{
			if( obj is SdcPlusMinusRequestError__Ref )
			{
				var asThis = (SdcPlusMinusRequestError__Ref)obj;
				return Equals( asThis );
			}

			return false;
		}

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode()
			=> GuidString.GetHashCode();

		public static readonly Type TypeReferredTo = typeof( SdcPlusMinusRequestError );

		public const string Knuckle = "PLUSMINUSREQUESTERROR";

		public static SdcPlusMinusRequestError__Ref Empty = new( Guid.Empty );
	}
}
