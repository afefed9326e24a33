using System;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
/// <summary>
/// Identifier for a plus/minus distance tolerance. It converts both ways with
/// SdcBaseCharacteristic__Ref and Sdc__Ref.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlusMinusDistanceTolerance__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcPlusMinusDistanceTolerance__Ref : ISdc__Ref
   {
     public const string Knuckle = "PLUSMINUSDISTANCETOLERANCE";

     /// <summary>
     /// A source whose text contains a colon keeps its own prefix here, because the string
     /// constructor does not rewrite it.
     /// </summary>
     public static explicit operator SdcPlusMinusDistanceTolerance__Ref ( SdcBaseCharacteristic__Ref source ) {
       return new SdcPlusMinusDistanceTolerance__Ref ( source.AsString );
     }

     /// <summary>
     /// Passes this value's complete text, prefix included, to the base reference.
     /// </summary>
     public static implicit operator SdcBaseCharacteristic__Ref ( SdcPlusMinusDistanceTolerance__Ref source ) {
       return new SdcBaseCharacteristic__Ref ( source.AsString );
     }

     public static explicit operator SdcPlusMinusDistanceTolerance__Ref ( Sdc__Ref source ) {
       return new SdcPlusMinusDistanceTolerance__Ref ( source.AsString );
     }

     public static implicit operator Sdc__Ref ( SdcPlusMinusDistanceTolerance__Ref source ) {
       return new Sdc__Ref ( source.AsString );
     }


     /// <summary>
     /// Text that contains a colon is taken verbatim. Otherwise the prefix is added: "abc" becomes
     /// "PLUSMINUSDISTANCETOLERANCE:abc". A null value throws.
     /// </summary>
     public SdcPlusMinusDistanceTolerance__Ref ( string value) {
       if ( value.Contains ( ":" ) == true ) {
         AsString = value;
       }
       else {
         AsString = "PLUSMINUSDISTANCETOLERANCE" + ":" + value;
       }
     }

     /// <summary>
     /// The text is the prefix, a colon, and the GUID in its 36-character hyphenated form.
     /// </summary>
     public SdcPlusMinusDistanceTolerance__Ref ( Guid source ) {
       AsString = "PLUSMINUSDISTANCETOLERANCE" + ":" + source.ToString ( );
     }
     /// <summary>
     /// Generates a new random GUID each time. default(...) does not call this constructor, so
     /// AsString stays null.
     /// </summary>
     public SdcPlusMinusDistanceTolerance__Ref() : this ( Guid.NewGuid ( ) ) {
     }

     public string  AsString { get; init; }
     /// <summary>
     /// Not serialised. It throws FormatException when the last colon segment is not a valid GUID.
     /// </summary>
     [JsonIgnore]
     public Guid  AsGuid { get { return Guid.Parse ( GuidString ); } }

     /// <summary>
     /// Returns the segment after the last colon, or the full text if it has no colon.
     /// </summary>
     public string GuidString { get { return AsString.Split ( ':' ).Last ( ); } }

     public override string ToString() {
       return AsString;
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPlusMinusDistanceTolerance__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the equality operator</param>
     /// <param name="rhs">Right Hand Side of the equality operator</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public static bool operator == ( SdcPlusMinusDistanceTolerance__Ref lhs, SdcPlusMinusDistanceTolerance__Ref rhs ) {
       // Compares only the GUID segments, so differing prefixes do not make values unequal.
       return ( lhs.GuidString == rhs.GuidString );
     }

     /// <summary>
     /// Checks for non-equality among <see cref="SdcPlusMinusDistanceTolerance__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the non-equality operator</param>
     /// <param name="rhs">Right Hand Side of the non-equality operator</param>
     /// <returns>true if the GuidStrings are NOT the same, false otherwise </returns>
     public static bool operator != ( SdcPlusMinusDistanceTolerance__Ref lhs, SdcPlusMinusDistanceTolerance__Ref rhs ) {
       return ( lhs.GuidString != rhs.GuidString );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPlusMinusDistanceTolerance__Ref"/> classes
     /// </summary>
     /// <param name="other">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public bool Equals(SdcPlusMinusDistanceTolerance__Ref other) {
       return ( GuidString == other.GuidString  );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcPlusMinusDistanceTolerance__Ref"/> classes.
     /// Differs from the bool Equals(SdcPlusMinusDistanceTolerance__Ref other), in that this
     /// version of 'Equals' tests to see if the two objects are the same type, only returning
     /// true if the the two are the same, and that the GuidString members are the same
     /// </summary>
     /// <param name="obj">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the object is the same type and the GuidStrings are the same, false otherwise </returns>
     public override bool Equals ( object? obj ) {
       // Returns false for every other type, even a reference holding identical text.
       switch ( obj ) {
         case SdcPlusMinusDistanceTolerance__Ref descendant:
           return Equals ( descendant );

         default:
           return false;
       }
     }

     /// <summary>
     /// Takes the hash code of the GuidString segment
     /// Allows this type to be used as a key in a <see cref="Dictionary"/> or <see cref="HashSet"/>
     /// </summary>
     /// <returns>The hashcode </returns>
     public override int GetHashCode() {
       return GuidString.GetHashCode();
     }

     /// <summary>
     /// Built from Guid.Empty and shared by every caller.
     /// </summary>
     public static SdcPlusMinusDistanceTolerance__Ref Empty = new SdcPlusMinusDistanceTolerance__Ref( Guid.Empty );

     public static readonly Type TypeReferredTo = typeof (SdcPlusMinusDistanceTolerance);
   }
