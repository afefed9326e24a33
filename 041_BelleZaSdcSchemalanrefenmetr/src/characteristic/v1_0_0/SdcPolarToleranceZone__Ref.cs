using System;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
/// <summary>
/// Identifier for a polar tolerance zone. It converts only with Sdc__Ref.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPolarToleranceZone__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcPolarToleranceZone__Ref : ISdc__Ref
   {
     public const string Knuckle = "POLARTOLERANCEZONE";

     /// <summary>
     /// Source text with a colon is kept verbatim, prefix included.
     /// </summary>
     public static explicit operator SdcPolarToleranceZone__Ref ( Sdc__Ref source ) {
       return new SdcPolarToleranceZone__Ref ( source.AsString );
     }

     public static implicit operator Sdc__Ref ( SdcPolarToleranceZone__Ref source ) {
       return new Sdc__Ref ( source.AsString );
     }


     /// <summary>
     /// Text that contains a colon is stored unchanged. Bare text gets the prefix: "abc" becomes
     /// "POLARTOLERANCEZONE:abc". A null value throws.
     /// </summary>
     public SdcPolarToleranceZone__Ref ( string value) {
       if ( value.Contains ( ":" ) == true ) {
         AsString = value;
       }
       else {
         AsString = "POLARTOLERANCEZONE" + ":" + value;
       }
     }

     /// <summary>
     /// Adds the hyphenated 36-character GUID text after the prefix.
     /// </summary>
     public SdcPolarToleranceZone__Ref ( Guid source ) {
       AsString = "POLARTOLERANCEZONE" + ":" + source.ToString ( );
     }
     /// <summary>
     /// A new random GUID per call. A default(...) value leaves AsString null.
     /// </summary>
     public SdcPolarToleranceZone__Ref() : this ( Guid.NewGuid ( ) ) {
     }

     public string  AsString { get; init; }
     /// <summary>
     /// Kept out of JSON. It throws FormatException when the last segment is not a GUID.
     /// </summary>
     [JsonIgnore]
     public Guid  AsGuid { get { return Guid.Parse ( GuidString ); } }

     /// <summary>
     /// The text after the last colon, or the whole string when there is none.
     /// </summary>
     public string GuidString { get { return AsString.Split ( ':' ).Last ( ); } }

     public override string ToString() {
       return AsString;
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPolarToleranceZone__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the equality operator</param>
     /// <param name="rhs">Right Hand Side of the equality operator</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public static bool operator == ( SdcPolarToleranceZone__Ref lhs, SdcPolarToleranceZone__Ref rhs ) {
       // The prefix plays no part. Only GUID segments are compared.
       return ( lhs.GuidString == rhs.GuidString );
     }

     /// <summary>
     /// Checks for non-equality among <see cref="SdcPolarToleranceZone__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the non-equality operator</param>
     /// <param name="rhs">Right Hand Side of the non-equality operator</param>
     /// <returns>true if the GuidStrings are NOT the same, false otherwise </returns>
     public static bool operator != ( SdcPolarToleranceZone__Ref lhs, SdcPolarToleranceZone__Ref rhs ) {
       return ( lhs.GuidString != rhs.GuidString );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPolarToleranceZone__Ref"/> classes
     /// </summary>
     /// <param name="other">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public bool Equals(SdcPolarToleranceZone__Ref other) {
       return ( GuidString == other.GuidString  );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPolarToleranceZone__Ref"/> classes.
     /// Differs from the bool Equals(SdcPolarToleranceZone__Ref other), in that this
     /// version of 'Equals' tests to see if the two objects are the same type, only returning
     /// true if the the two are the same, and that the GuidString members are the same
     /// </summary>
     /// <param name="obj">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the object is the same type and the GuidStrings are the same, false otherwise </returns>
     public override bool Equals ( object? obj ) {
       // Any non-matching type gives false, even when the text is the same.
       switch ( obj ) {
         case SdcPolarToleranceZone__Ref descendant:
           return Equals ( descendant );

         default:
           return false;
       }
     }

     /// <summary>
     /// Takes the hash code of the GUID segment, matching the equality members
     /// Allows this type to be used as a key in a <see cref="Dictionary"/> or <see cref="HashSet"/>
     /// </summary>
     /// <returns>The hashcode </returns>
     public override int GetHashCode() {
       return GuidString.GetHashCode();
     }

     /// <summary>
     /// Created from Guid.Empty and shared by every caller.
     /// </summary>
     public static SdcPolarToleranceZone__Ref Empty = new SdcPolarToleranceZone__Ref( Guid.Empty );

     public static readonly Type TypeReferredTo = typeof (SdcPolarToleranceZone);
   }
