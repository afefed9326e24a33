using System;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
/// <summary>
/// Identifier for a simultaneous evaluation group. It converts only with Sdc__Ref.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSimultaneousEvaluation__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSimultaneousEvaluation__Ref : ISdc__Ref
   {
     public const string Knuckle = "SIMULTANEOUSEVALUATION";

     /// <summary>
     /// Source text containing a colon is kept with its original prefix.
     /// </summary>
     public static explicit operator SdcSimultaneousEvaluation__Ref ( Sdc__Ref source ) {
       return new SdcSimultaneousEvaluation__Ref ( source.AsString );
     }

     public static implicit operator Sdc__Ref ( SdcSimultaneousEvaluation__Ref source ) {
       return new Sdc__Ref ( source.AsString );
     }


     /// <summary>
     /// Text that contains a colon is kept. Otherwise the prefix is added: "abc" becomes
     /// "SIMULTANEOUSEVALUATION:abc". A null value throws.
     /// </summary>
     public SdcSimultaneousEvaluation__Ref ( string value) {
       if ( value.Contains ( ":" ) == true ) {
         AsString = value;
       }
       else {
         AsString = "SIMULTANEOUSEVALUATION" + ":" + value;
       }
     }

     /// <summary>
     /// Prefix, colon, then the 36-character hyphenated GUID.
     /// </summary>
     public SdcSimultaneousEvaluation__Ref ( Guid source ) {
       AsString = "SIMULTANEOUSEVALUATION" + ":" + source.ToString ( );
     }
     /// <summary>
     /// Generates a new GUID each time. default(...) leaves AsString null.
     /// </summary>
     public SdcSimultaneousEvaluation__Ref() : this ( Guid.NewGuid ( ) ) {
     }

     public string  AsString { get; init; }
     /// <summary>
     /// Not serialised. It throws FormatException when the last segment cannot be parsed as a GUID.
     /// </summary>
     [JsonIgnore]
     public Guid  AsGuid { get { return Guid.Parse ( GuidString ); } }

     /// <summary>
     /// Segment after the last colon, or the full text without one.
     /// </summary>
     public string GuidString { get { return AsString.Split ( ':' ).Last ( ); } }

     public override string ToString() {
       return AsString;
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcSimultaneousEvaluation__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the equality operator</param>
     /// <param name="rhs">Right Hand Side of the equality operator</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public static bool operator == ( SdcSimultaneousEvaluation__Ref lhs, SdcSimultaneousEvaluation__Ref rhs ) {
       // Equal whenever the GUID segments match, whatever the prefixes are.
       return ( lhs.GuidString == rhs.GuidString );
     }

     /// <summary>
     /// Checks for non-equality among <see cref="SdcSimultaneousEvaluation__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the non-equality operator</param>
     /// <param name="rhs">Right Hand Side of the non-equality operator</param>
     /// <returns>true if the GuidStrings are NOT the same, false otherwise </returns>
     public static bool operator != ( SdcSimultaneousEvaluation__Ref lhs, SdcSimultaneousEvaluation__Ref rhs ) {
       return ( lhs.GuidString != rhs.GuidString );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcSimultaneousEvaluation__Ref"/> classes
     /// </summary>
     /// <param name="other">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public bool Equals(SdcSimultaneousEvaluation__Ref other) {
       return ( GuidString == other.GuidString  );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcSimultaneousEvaluation__Ref"/> classes.
     /// Differs from the bool Equals(SdcSimultaneousEvaluation__Ref other), in that this
     /// version of 'Equals' tests to see if the two objects are the same type, only returning
     /// true if the the two are the same, and that the GuidString members are the same
     /// </summary>
     /// <param name="obj">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the object is the same type and the GuidStrings are the same, false otherwise </returns>
     public override bool Equals ( object? obj ) {
       // Only this struct type can compare equal.
       switch ( obj ) {
         case SdcSimultaneousEvaluation__Ref descendant:
           return Equals ( descendant );

         default:
           return false;
       }
     }

     /// <summary>
     /// Takes the hash code of the GuidString segment of the underlying <see cref="Sdc__Ref"/>
     /// Allows this type to be used as a key in a <see cref="Dictionary"/> or <see cref="HashSet"/>
     /// </summary>
     /// <returns>The hashcode </returns>
     public override int GetHashCode() {
       return GuidString.GetHashCode();
     }

     /// <summary>
     /// Made from Guid.Empty and shared.
     /// </summary>
     public static SdcSimultaneousEvaluation__Ref Empty = new SdcSimultaneousEvaluation__Ref( Guid.Empty );

     public static readonly Type TypeReferredTo = typeof (SdcSimultaneousEvaluation);
   }
