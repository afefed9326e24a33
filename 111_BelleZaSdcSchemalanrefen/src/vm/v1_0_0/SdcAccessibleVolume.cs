/*
 * Models a named accessible volume whose extent is a box, plus a read-only reference struct that
 * names such a volume by prefix and GUID text. The class serialises both properties as required
 * JSON fields and reports its type string through SdcJsonType, and Clone makes an independent copy
 * by cloning the box. The reference struct follows the same scheme as the other reference types.
 * Its constructors add the ACCESSIBLEVOLUME prefix when none is present, equality and hashing use
 * only the text after the last colon, and conversion operators carry AsString to and from the
 * business-entity and generic reference types.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mg.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [JsonObject]
	public class SdcAccessibleVolume : ISdcAccessibleVolume
	{
	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.vm:AccessibleVolume-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "AccessibleVolume";

		/// <summary>
		/// JsonRequired makes Newtonsoft.Json throw a JsonSerializationException when the property
		/// is missing from the input. The initializer only covers objects built in code.
		/// </summary>
		[JsonProperty("volume")]
		[JsonRequired]
		public ISdcBox Volume { get; set; }  = new SdcBox();
		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; }  = "";
		
		public virtual object Clone()
		{
			// The box is cloned through its own Clone and cast back, so the copy shares no box
			// with the original; a Volume set to null makes this throw. The name string is shared,
			// which is harmless because strings are immutable.
			return new SdcAccessibleVolume
			{
				Volume = (ISdcBox)Volume.Clone(),
				Name = Name,
			};
		} //Clone()

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcAccessibleVolume
	
        [TypeConverter(typeof(SdcReferenceTypeConverter<SdcAccessibleVolume__Ref>))]
		[JsonConverter(typeof(SdcReferenceJsonConverter))]
        public readonly struct SdcAccessibleVolume__Ref : ISdc__Ref
        {
		
		    public const string Knuckle = "ACCESSIBLEVOLUME";
			
			public string AsString { get; init; }
			
			[JsonIgnore]
			public System.Guid AsGuid // Can throw FormatException
			{
				get
				{
					return System.Guid.Parse(GuidString);
				} // get
			} // AsGuid
			
			public string GuidString
			{
				get
				{
					return AsString.Split(':').Last();
				}// get
			} // GuidString
			
			public override string ToString() => AsString;

            public static readonly System.Type TypeReferredTo = typeof(SdcAccessibleVolume);
							
			/// <summary>
			/// Only the stored string crosses over, so the result keeps the source's prefix
			/// whenever that string contains a colon.
			/// </summary>
			public static explicit  operator SdcAccessibleVolume__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new SdcAccessibleVolume__Ref(source.AsString);
			public static implicit  operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcAccessibleVolume__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
		
			public static explicit  operator SdcAccessibleVolume__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new SdcAccessibleVolume__Ref(source.AsString);
			public static implicit  operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcAccessibleVolume__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
		
			public static explicit  operator SdcAccessibleVolume__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcAccessibleVolume__Ref(source.AsString);
			public static implicit  operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcAccessibleVolume__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
		
		
			public SdcAccessibleVolume__Ref(string source)
			{
				// For example, "abc" becomes "ACCESSIBLEVOLUME:abc", while "X:abc" is kept whole.
				if (source.Contains(":"))
				AsString = source;
				else
				AsString = "ACCESSIBLEVOLUME:"+source;
			} // SdcAccessibleVolume__Ref(string)
			
			public SdcAccessibleVolume__Ref(System.Guid source)
			{
				AsString = "ACCESSIBLEVOLUME:"+source.ToString();
			} // SdcAccessibleVolume__Ref(System.Guid)
			
			public SdcAccessibleVolume__Ref() : this(System.Guid.NewGuid()){}
			
			public static SdcAccessibleVolume__Ref Empty = new SdcAccessibleVolume__Ref(System.Guid.Empty);

			public static bool operator ==(SdcAccessibleVolume__Ref lhs, SdcAccessibleVolume__Ref rhs) 
			{
				// Equality ignores the prefix, so references that share GUID text but carry
				// different prefixes compare equal.
				return lhs.GuidString == rhs.GuidString;
			} // bool ==(MyType,MyType)

			public static bool operator !=(SdcAccessibleVolume__Ref lhs, SdcAccessibleVolume__Ref rhs)
			{
				return lhs.GuidString != rhs.GuidString;
			} // bool !=(MyType,MyType)

			public bool Equals(SdcAccessibleVolume__Ref other)
			{
				return GuidString == other.GuidString;
			} // bool Equals()

			public override bool Equals(Object obj)
			{
			  if (obj is SdcAccessibleVolume__Ref t)
				return Equals(t);
			  else
				return false;
			} // bool Equals()

			/// <summary>
			/// Hashes the text after the last colon only, like equality.
			/// </summary>
			public override int GetHashCode()
			{
				return GuidString.GetHashCode();
			} // int GetHashCode()

        } // SdcAccessibleVolume__Ref

} // namespace
