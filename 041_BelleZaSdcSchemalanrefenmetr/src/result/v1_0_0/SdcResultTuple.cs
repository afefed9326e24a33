/*
 * Pairs a name with a numeric id, both required in JSON. The request result creates one as its
 * default error feature and another as its default error dimension. A struct in the same file
 * refers to such a tuple by a prefixed GUID string.
 */
using System;
using System.Linq;
using System.ComponentModel;
using JsonSubTypes;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	[JsonObject]

	public class SdcResultTuple : ISdcResultTuple, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:ResultTuple-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ResultTuple";
		
		[JsonProperty("name", Required = Required.Always)]
		
		public string Name { set; get; } = "";
		
		public SdcResultTuple() { }

		/// <summary>
		/// The fields are a string and a ulong, so copying them gives a clone that shares nothing
		/// mutable with the original.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcResultTuple
			{
				Id = Id,
				Name = Name
				
			};
		}
        /// <summary>
        /// Id is an unsigned 64-bit value, so a negative number or a value above ulong.MaxValue in
        /// JSON cannot be read into it. Required.Always also rejects a missing or null id.
        /// </summary>
        [JsonProperty("id", Required = Required.Always)]
		
		public ulong Id { set; get; }
		
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	[TypeConverter( typeof( SdcReferenceTypeConverter<SdcResultTuple__Ref> ) )]
	[JsonConverter( typeof( SdcReferenceJsonConverter ) )]
	public readonly struct SdcResultTuple__Ref : ISdc__Ref
	{
		public static explicit operator SdcResultTuple__Ref( Sdc__Ref source )
			=> new SdcResultTuple__Ref( source.AsString );

		public static implicit operator Sdc__Ref( SdcResultTuple__Ref source )
			=> new Sdc__Ref( source.AsString );

		public SdcResultTuple__Ref( string value )
		{
			if( value.Contains( ":" ) ) AsString = value;
			else AsString = Knuckle + ":" + value;
		}

		public SdcResultTuple__Ref( Guid source )
			=> AsString = Knuckle + ":" + source.ToString();

		public SdcResultTuple__Ref()
			: this( Guid.NewGuid() ) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse( GuidString );

		public string GuidString => AsString.Split( ':' ).Last();



		/// <summary>
		/// Returns the full prefixed text, such as "RESULTTUPLE:" followed by the GUID, not just
		/// the GUID part.
		/// </summary>
		public override string ToString() => AsString;

		public static bool operator == ( SdcResultTuple__Ref lhs, SdcResultTuple__Ref rhs )
			=> lhs.GuidString == rhs.GuidString;


		public static bool operator != ( SdcResultTuple__Ref lhs, SdcResultTuple__Ref rhs )
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals( SdcResultTuple__Ref other )
			=> GuidString == other.GuidString;

		public override bool Equals( object? obj )
		{
			if( obj is SdcResultTuple__Ref )
			{
				var asThis = (SdcResultTuple__Ref)obj;
				return Equals( asThis );
			}

			return false;
		}

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode()
			=> GuidString.GetHashCode();

		public static readonly Type TypeReferredTo = typeof( SdcResultTuple );

		public const string Knuckle = "RESULTTUPLE";

		public static SdcResultTuple__Ref Empty = new( Guid.Empty );
	}
}
