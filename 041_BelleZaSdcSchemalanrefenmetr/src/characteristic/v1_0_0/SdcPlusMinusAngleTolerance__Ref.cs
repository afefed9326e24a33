using System;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
/// <summary>
/// Identifier for a plus/minus angle tolerance. It converts both ways with
/// SdcBaseCharacteristic__Ref and Sdc__Ref.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlusMinusAngleTolerance__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcPlusMinusAngleTolerance__Ref : ISdc__Ref
   {
     public const string Knuckle = "PLUSMINUSANGLETOLERANCE";

     /// <summary>
     /// Text with a colon is kept as is, so a base-characteristic reference carrying another prefix
     /// keeps that prefix after this cast.
     /// </summary>
     public static explicit operator SdcPlusMinusAngleTolerance__Ref ( SdcBaseCharacteristic__Ref source ) {
       return new SdcPlusMinusAngleTolerance__Ref ( source.AsString );
     }

     /// <summary>
     /// The new base reference gets this value's full text, including the PLUSMINUSANGLETOLERANCE
     /// prefix.
     /// </summary>
     public static implicit operator SdcBaseCharacteristic__Ref ( SdcPlusMinusAngleTolerance__Ref source ) {
       return new SdcBaseCharacteristic__Ref ( source.AsString );
     }

     public static explicit operator SdcPlusMinusAngleTolerance__Ref ( Sdc__Ref source ) {
       return new SdcPlusMinusAngleTolerance__Ref ( source.AsString );
     }

     public static implicit operator Sdc__Ref ( SdcPlusMinusAngleTolerance__Ref source ) {
       return new Sdc__Ref ( source.AsString );
     }


     /// <summary>
     /// Text that contains a colon is stored unchanged. Text without one gets the prefix: "abc"
     /// becomes "PLUSMINUSANGLETOLERANCE:abc". A null value throws.
     /// </summary>
     public SdcPlusMinusAngleTolerance__Ref ( string value) {
       if ( value.Contains ( ":" ) == true ) {
         AsString = value;
       }
       else {
         AsString = "PLUSMINUSANGLETOLERANCE" + ":" + value;
       }
     }

     /// <summary>
     /// Uses the default 36-character hyphenated GUID text after the prefix and colon.
     /// </summary>
     public SdcPlusMinusAngleTolerance__Ref ( Guid source ) {
       AsString = "PLUSMINUSANGLETOLERANCE" + ":" + source.ToString ( );
     }
     /// <summary>
     /// Every call gets a new random GUID. default(...) skips this constructor and leaves AsString
     /// null.
     /// </summary>
     public SdcPlusMinusAngleTolerance__Ref() : this ( Guid.NewGuid ( ) ) {
     }

     public string  AsString { get; init; }
     /// <summary>
     /// Excluded from JSON. Parsing throws FormatException when the segment after the last colon is
     /// not a GUID.
     /// </summary>
     [JsonIgnore]
     public Guid  AsGuid { get { return Guid.Parse ( GuidString ); } }

     /// <summary>
     /// Everything after the last colon, or the whole text when there is no colon.
     /// </summary>
     public string GuidString { get { return AsString.Split ( ':' ).Last ( ); } }

     public override string ToString() {
       return AsString;
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPlusMinusAngleTolerance__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the equality operator</param>
     /// <param name="rhs">Right Hand Side of the equality operator</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public static bool operator == ( SdcPlusMinusAngleTolerance__Ref lhs, SdcPlusMinusAngleTolerance__Ref rhs ) {
       // Prefixes are ignored. "X:g" and "PLUSMINUSANGLETOLERANCE:g" compare equal.
       return ( lhs.GuidString == rhs.GuidString );
     }

     /// <summary>
     /// Checks for non-equality among <see cref="SdcPlusMinusAngleTolerance__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the non-equality operator</param>
     /// <param name="rhs">Right Hand Side of the non-equality operator</param>
     /// <returns>true if the GuidStrings are NOT the same, false otherwise </returns>
     public static bool operator != ( SdcPlusMinusAngleTolerance__Ref lhs, SdcPlusMinusAngleTolerance__Ref rhs ) {
       return ( lhs.GuidString != rhs.GuidString );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPlusMinusAngleTolerance__Ref"/> classes
     /// </summary>
     /// <param name="other">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public bool Equals(SdcPlusMinusAngleTolerance__Ref other) {
       return ( GuidString == other.GuidString  );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPlusMinusAngleTolerance__Ref"/> classes.
     /// Differs from the bool Equals(SdcPlusMinusAngleTolerance__Ref other), in that this
     /// version of 'Equals' tests to see if the two objects are the same type, only returning
     /// true if the the two are the same, and that the GuidString members are the same
     /// </summary>
     /// <param name="obj">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the object is the same type and the GuidStrings are the same, false otherwise </returns>
     public override bool Equals ( object? obj ) {
       // Only this exact struct type can match. A boxed Sdc__Ref or base reference returns false.
       switch ( obj ) {
         case SdcPlusMinusAngleTolerance__Ref descendant:
           return Equals ( descendant );

         default:
           return false;
       }
     }

     /// <summary>
     /// Takes the hash code of the underlying <see cref="Sdc__Ref"/>
     /// Allows this type to be used as a key in a <see cref="Dictionary"/> or <see cref="HashSet"/>
     /// </summary>
     /// <returns>The hashcode </returns>
     public override int GetHashCode() {
       return GuidString.GetHashCode();
     }

     /// <summary>
     /// Created once from Guid.Empty and shared by every caller.
     /// </summary>
     public static SdcPlusMinusAngleTolerance__Ref Empty = new SdcPlusMinusAngleTolerance__Ref( Guid.Empty );

     public static readonly Type TypeReferredTo = typeof (SdcPlusMinusAngleTolerance);
   }
