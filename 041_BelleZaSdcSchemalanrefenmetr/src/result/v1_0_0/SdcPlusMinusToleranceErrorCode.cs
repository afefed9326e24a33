/*
 * Holds one plus-minus tolerance error code as an enum value, written under errorCode. A struct in
 * the same file refers to such a code object by a prefixed GUID string. The request error, request
 * result and PMI validation classes each create this class as their default error code, and each
 * copies it through its Clone.
 */
using System;
using System.Linq;
using System.ComponentModel;
using JsonSubTypes;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	[JsonObject]

	public class SdcPlusMinusToleranceErrorCode : ISdcPlusMinusToleranceErrorCode, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PlusMinusToleranceErrorCode-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "PlusMinusToleranceErrorCode";
		
		public SdcPlusMinusToleranceErrorCode() { }

		public virtual object Clone()
		{
			// The code is an enum, so assigning it copies the value and the clone shares no state
			// with the original.
			return new SdcPlusMinusToleranceErrorCode
			{
				ErrorCode = ErrorCode
				
			};
		}
        /// <summary>
        /// Unlike the other result properties, this one has no Required setting. JSON without
        /// errorCode leaves the enum at its zero value.
        /// </summary>
        [JsonProperty("errorCode")]
		
		public SdcEnum_ErrorCode__SdcPlusMinusToleranceErrorCode ErrorCode { set; get; }
		
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	[TypeConverter( typeof( SdcReferenceTypeConverter<SdcPlusMinusToleranceErrorCode__Ref> ) )]
	[JsonConverter( typeof( SdcReferenceJsonConverter ) )]
	public readonly struct SdcPlusMinusToleranceErrorCode__Ref : ISdc__Ref
	{
		public static explicit operator SdcPlusMinusToleranceErrorCode__Ref( Sdc__Ref source )
			=> new SdcPlusMinusToleranceErrorCode__Ref( source.AsString );

		public static implicit operator Sdc__Ref( SdcPlusMinusToleranceErrorCode__Ref source )
			=> new Sdc__Ref( source.AsString );

		public SdcPlusMinusToleranceErrorCode__Ref( string value )
		{
			if( value.Contains( ":" ) ) AsString = value;
			else AsString = Knuckle + ":" + value;
		}

		/// <summary>
		/// Guid.ToString gives lowercase hex with hyphens. A string built from the same GUID in
		/// uppercase therefore does not compare equal to this reference.
		/// </summary>
		public SdcPlusMinusToleranceErrorCode__Ref( Guid source )
			=> AsString = Knuckle + ":" + source.ToString();

		public SdcPlusMinusToleranceErrorCode__Ref()
			: this( Guid.NewGuid() ) { }

		public string AsString { get; init; }

		/// <summary>
		/// Parses only the text after the last colon and never checks the prefix against Knuckle. A
		/// reference of another type with the same GUID parses to the same value.
		/// </summary>
		[JsonIgnore]
		public Guid AsGuid => Guid.Parse( GuidString );

		public string GuidString => AsString.Split( ':' ).Last();



		public override string ToString() => AsString;

		public static bool operator == ( SdcPlusMinusToleranceErrorCode__Ref lhs, SdcPlusMinusToleranceErrorCode__Ref rhs )
			=> lhs.GuidString == rhs.GuidString;


		public static bool operator != ( SdcPlusMinusToleranceErrorCode__Ref lhs, SdcPlusMinusToleranceErrorCode__Ref rhs )
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals( SdcPlusMinusToleranceErrorCode__Ref other )
			=> GuidString == other.GuidString;

		public override bool Equals( object? obj )
		{
			if( obj is SdcPlusMinusToleranceErrorCode__Ref )
			{
				var asThis = (SdcPlusMinusToleranceErrorCode__Ref)obj;
				return Equals( asThis );
			}

			return false;
		}

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode()
			=> GuidString.GetHashCode();

		public static readonly Type TypeReferredTo = typeof( SdcPlusMinusToleranceErrorCode );

		public const string Knuckle = "PLUSMINUSTOLERANCEERRORCODE";

		public static SdcPlusMinusToleranceErrorCode__Ref Empty = new( Guid.Empty );
	}
}
