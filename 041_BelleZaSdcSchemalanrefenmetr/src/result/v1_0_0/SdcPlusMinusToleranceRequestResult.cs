/*
 * Collects the outcome of a plus-minus tolerance request and includes a struct that refers to such
 * a result by a prefixed GUID string. The outcome holds lists of distance and angle tolerance
 * results, a required error code, and required feature and dimension tuples that locate an error,
 * plus optional error text. New instances start with empty lists and new code and tuple objects,
 * so they can be written to JSON at once. Clone copies the lists and deep-copies the code and the
 * tuples.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.ComponentModel;
using JsonSubTypes;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	[JsonObject]

	public class SdcPlusMinusToleranceRequestResult : ISdcPlusMinusToleranceRequestResult, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PlusMinusToleranceRequestResult-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "PlusMinusToleranceRequestResult";
		
		/// <summary>
		/// Left out of the written JSON when null. On read, a missing key leaves the empty list
		/// from the initializer in place.
		/// </summary>
		[JsonProperty("plusMinusDistanceToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
		
		public List<ISdcPlusMinusDistanceToleranceResult> PlusMinusDistanceToleranceResults { set; get; } = new List<ISdcPlusMinusDistanceToleranceResult>();
		
		[JsonProperty("plusMinusAngleToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
		
		public List<ISdcPlusMinusAngleToleranceResult> PlusMinusAngleToleranceResults { set; get; } = new List<ISdcPlusMinusAngleToleranceResult>();
		
		[JsonProperty("errorCode", Required = Required.Always)]
		
		public ISdcPlusMinusToleranceErrorCode ErrorCode { set; get; } = new SdcPlusMinusToleranceErrorCode();
		
		/// <summary>
		/// Both tuple properties are Required.Always. JSON that lacks errorFeature or
		/// errorDimension, or gives either as null, fails to read.
		/// </summary>
		[JsonProperty("errorFeature", Required = Required.Always)]
		
		public ISdcResultTuple ErrorFeature { set; get; } = new SdcResultTuple();
		
		[JsonProperty("errorDimension", Required = Required.Always)]
		
		public ISdcResultTuple ErrorDimension { set; get; } = new SdcResultTuple();
		
		public SdcPlusMinusToleranceRequestResult() { }

		/// <summary>
		/// ToList builds new lists that hold the same result objects. An edit to an element shows
		/// in both copies, but adding or removing an element does not. ToList on a null list
		/// throws, and ErrorCode, ErrorFeature and ErrorDimension must each be non-null and
		/// ICloneable.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcPlusMinusToleranceRequestResult
			{
				PlusMinusDistanceToleranceResults = PlusMinusDistanceToleranceResults.ToList(),
				PlusMinusAngleToleranceResults = PlusMinusAngleToleranceResults.ToList(),
				ErrorCode = (ISdcPlusMinusToleranceErrorCode)((ICloneable)ErrorCode).Clone(),
				ErrorString = ErrorString,
				ErrorFeature = (ISdcResultTuple)((ICloneable)ErrorFeature).Clone(),
				ErrorDimension = (ISdcResultTuple)((ICloneable)ErrorDimension).Clone()
				
			};
		}
        [JsonProperty("errorString", NullValueHandling = NullValueHandling.Ignore)]
		
		public string ErrorString { set; get; }
		
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	[TypeConverter( typeof( SdcReferenceTypeConverter<SdcPlusMinusToleranceRequestResult__Ref> ) )]
	[JsonConverter( typeof( SdcReferenceJsonConverter ) )]
	public readonly struct SdcPlusMinusToleranceRequestResult__Ref : ISdc__Ref
	{
		/// <summary>
		/// The cast goes through the string constructor. A source string without a colon gains this
		/// type's prefix, and one with a colon is kept as is.
		/// </summary>
		public static explicit operator SdcPlusMinusToleranceRequestResult__Ref( Sdc__Ref source )
			=> new SdcPlusMinusToleranceRequestResult__Ref( source.AsString );

		public static implicit operator Sdc__Ref( SdcPlusMinusToleranceRequestResult__Ref source )
			=> new Sdc__Ref( source.AsString );

		public SdcPlusMinusToleranceRequestResult__Ref( string value )
		{
			if( value.Contains( ":" ) ) AsString = value;
			else AsString = Knuckle + ":" + value;
		}

		public SdcPlusMinusToleranceRequestResult__Ref( Guid source )
			=> AsString = Knuckle + ":" + source.ToString();

		public SdcPlusMinusToleranceRequestResult__Ref()
			: this( Guid.NewGuid() ) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse( GuidString );

		public string GuidString => AsString.Split( ':' ).Last();



		public override string ToString() => AsString;

		public static bool operator == ( SdcPlusMinusToleranceRequestResult__Ref lhs, SdcPlusMinusToleranceRequestResult__Ref rhs )
			=> lhs.GuidString == rhs.GuidString;


		/// <summary>
		/// Always the negation of ==, since both compare the same GuidString values.
		/// </summary>
		public static bool operator != ( SdcPlusMinusToleranceRequestResult__Ref lhs, SdcPlusMinusToleranceRequestResult__Ref rhs )
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals( SdcPlusMinusToleranceRequestResult__Ref other )
			=> GuidString == other.GuidString;

		public override bool Equals( object? obj )
		{
			if( obj is SdcPlusMinusToleranceRequestResult__Ref )
			{
				var asThis = (SdcPlusMinusToleranceRequestResult__Ref)obj;
				return Equals( asThis );
			}

			return false;
		}

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode()
			=> GuidString.GetHashCode();

		public static readonly Type TypeReferredTo = typeof( SdcPlusMinusToleranceRequestResult );

		public const string Knuckle = "PLUSMINUSTOLERANCEREQUESTRESULT";

		public static SdcPlusMinusToleranceRequestResult__Ref Empty = new( Guid.Empty );
	}
}
