using System;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
/// <summary>
/// Identifier for a tolerance symbol. It converts only with Sdc__Ref.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcToleranceSymbol__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcToleranceSymbol__Ref : ISdc__Ref
   {
     public const string Knuckle = "TOLERANCESYMBOL";

     /// <summary>
     /// Text containing a colon passes through with its existing prefix.
     /// </summary>
     public static explicit operator SdcToleranceSymbol__Ref ( Sdc__Ref source ) {
       return new SdcToleranceSymbol__Ref ( source.AsString );
     }

     public static implicit operator Sdc__Ref ( SdcToleranceSymbol__Ref source ) {
       return new Sdc__Ref ( source.AsString );
     }


     /// <summary>
     /// Text with a colon is taken as is. Bare text gets the prefix: "abc" becomes
     /// "TOLERANCESYMBOL:abc". A null value throws.
     /// </summary>
     public SdcToleranceSymbol__Ref ( string value) {
       if ( value.Contains ( ":" ) == true ) {
         AsString = value;
       }
       else {
         AsString = "TOLERANCESYMBOL" + ":" + value;
       }
     }

     /// <summary>
     /// Adds the hyphenated 36-character GUID after the prefix.
     /// </summary>
     public SdcToleranceSymbol__Ref ( Guid source ) {
       AsString = "TOLERANCESYMBOL" + ":" + source.ToString ( );
     }
     /// <summary>
     /// A new random GUID per call. default(...) leaves AsString null.
     /// </summary>
     public SdcToleranceSymbol__Ref() : this ( Guid.NewGuid ( ) ) {
     }

     public string  AsString { get; init; }
     /// <summary>
     /// Omitted from JSON. It throws FormatException on a non-GUID last segment.
     /// </summary>
     [JsonIgnore]
     public Guid  AsGuid { get { return Guid.Parse ( GuidString ); } }

     /// <summary>
     /// After the last colon, or the whole text if it has no colon.
     /// </summary>
     public string GuidString { get { return AsString.Split ( ':' ).Last ( ); } }

     public override string ToString() {
       return AsString;
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcToleranceSymbol__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the equality operator</param>
     /// <param name="rhs">Right Hand Side of the equality operator</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public static bool operator == ( SdcToleranceSymbol__Ref lhs, SdcToleranceSymbol__Ref rhs ) {
       // Compares GUID segments only, ignoring prefixes.
       return ( lhs.GuidString == rhs.GuidString );
     }

     /// <summary>
     /// Checks for non-equality among <see cref="SdcToleranceSymbol__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the non-equality operator</param>
     /// <param name="rhs">Right Hand Side of the non-equality operator</param>
     /// <returns>true if the GuidStrings are NOT the same, false otherwise </returns>
     public static bool operator != ( SdcToleranceSymbol__Ref lhs, SdcToleranceSymbol__Ref rhs ) {
       return ( lhs.GuidString != rhs.GuidString );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcToleranceSymbol__Ref"/> classes
     /// </summary>
     /// <param name="other">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public bool Equals(SdcToleranceSymbol__Ref other) {
       return ( GuidString == other.GuidString  );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcToleranceSymbol__Ref"/> classes.
     /// Differs from the bool Equals(SdcToleranceSymbol__Ref other), in that this
     /// version of 'Equals' tests to see if the two objects are the same type, only returning
     /// true if the the two are the same, and that the GuidString members are the same
     /// </summary>
     /// <param name="obj">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the object is the same type and the GuidStrings are the same, false otherwise </returns>
     public override bool Equals ( object? obj ) {
       // Other types, including Sdc__Ref, never match.
       switch ( obj ) {
         case SdcToleranceSymbol__Ref descendant:
           return Equals ( descendant );

         default:
           return false;
       }
     }

     /// <summary>
     /// Takes the hash code of the GuidString, matching the equality rules
     /// Allows this type to be used as a key in a <see cref="Dictionary"/> or <see cref="HashSet"/>
     /// </summary>
     /// <returns>The hashcode </returns>
     public override int GetHashCode() {
       return GuidString.GetHashCode();
     }

     /// <summary>
     /// Built from Guid.Empty and shared by every caller.
     /// </summary>
     public static SdcToleranceSymbol__Ref Empty = new SdcToleranceSymbol__Ref( Guid.Empty );

     public static readonly Type TypeReferredTo = typeof (SdcToleranceSymbol);
   }
