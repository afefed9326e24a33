using System;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
/// <summary>
/// Identifier for an ISO tolerance section, stored as "prefix:guid" text. It is written to JSON and
/// converted from text through the converters named on the type.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOToleranceSection__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcISOToleranceSection__Ref : ISdc__Ref
   {
     public const string Knuckle = "ISOTOLERANCESECTION";

     /// <summary>
     /// The source text is passed through unchanged when it contains a colon, so the result keeps
     /// the source's prefix even if that prefix is not ISOTOLERANCESECTION.
     /// </summary>
     public static explicit operator SdcISOToleranceSection__Ref ( Sdc__Ref source ) {
       return new SdcISOToleranceSection__Ref ( source.AsString );
     }

     public static implicit operator Sdc__Ref ( SdcISOToleranceSection__Ref source ) {
       return new Sdc__Ref ( source.AsString );
     }


     /// <summary>
     /// Text that contains a colon is stored as is, and its prefix is not checked. Bare text gets
     /// the prefix, so "abc" becomes "ISOTOLERANCESECTION:abc". A null value throws on the Contains
     /// call.
     /// </summary>
     public SdcISOToleranceSection__Ref ( string value) {
       if ( value.Contains ( ":" ) == true ) {
         AsString = value;
       }
       else {
         AsString = "ISOTOLERANCESECTION" + ":" + value;
       }
     }

     /// <summary>
     /// Guid.ToString() gives the 36-character hyphenated form, so each result is the prefix, a
     /// colon and those 36 characters.
     /// </summary>
     public SdcISOToleranceSection__Ref ( Guid source ) {
       AsString = "ISOTOLERANCESECTION" + ":" + source.ToString ( );
     }
     /// <summary>
     /// Each call makes a new random identifier. A default(...) instance does not run this
     /// constructor and leaves AsString null.
     /// </summary>
     public SdcISOToleranceSection__Ref() : this ( Guid.NewGuid ( ) ) {
     }

     public string  AsString { get; init; }
     /// <summary>
     /// Not serialised. It throws FormatException when the text after the last colon is not a GUID.
     /// </summary>
     [JsonIgnore]
     public Guid  AsGuid { get { return Guid.Parse ( GuidString ); } }

     /// <summary>
     /// Takes the text after the last colon. Text with no colon is returned whole.
     /// </summary>
     public string GuidString { get { return AsString.Split ( ':' ).Last ( ); } }

     public override string ToString() {
       return AsString;
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcISOToleranceSection__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the equality operator</param>
     /// <param name="rhs">Right Hand Side of the equality operator</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public static bool operator == ( SdcISOToleranceSection__Ref lhs, SdcISOToleranceSection__Ref rhs ) {
       // Only the GUID part is compared, so two values with different prefixes but the same GUID
       // are equal.
       return ( lhs.GuidString == rhs.GuidString );
     }

     /// <summary>
     /// Checks for non-equality among <see cref="SdcISOToleranceSection__Ref"/> classes
     /// </summary>
     /// <param name="lhs">Left Hand Side of the non-equality operator</param>
     /// <param name="rhs">Right Hand Side of the non-equality operator</param>
     /// <returns>true if the GuidStrings are NOT the same, false otherwise </returns>
     public static bool operator != ( SdcISOToleranceSection__Ref lhs, SdcISOToleranceSection__Ref rhs ) {
       return ( lhs.GuidString != rhs.GuidString );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcISOToleranceSection__Ref"/> classes
     /// </summary>
     /// <param name="other">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the GuidStrings are the same, false otherwise </returns>
     public bool Equals(SdcISOToleranceSection__Ref other) {
       return ( GuidString == other.GuidString  );
     }

     /// <summary>
     /// Checks for equality among <see cref="SdcISOToleranceSection__Ref"/> classes.
     /// Differs from the bool Equals(SdcISOToleranceSection__Ref other), in that this
     /// version of 'Equals' tests to see if the two objects are the same type, only returning
     /// true if the the two are the same, and that the GuidString members are the same
     /// </summary>
     /// <param name="obj">The other Sdc__Ref to test for equality</param>
     /// <returns>true if the object is the same type and the GuidStrings are the same, false otherwise </returns>
     public override bool Equals ( object? obj ) {
       // Any other type returns false, including an Sdc__Ref that holds the same text.
       switch ( obj ) {
         case SdcISOToleranceSection__Ref descendant:
           return Equals ( descendant );

         default:
           return false;
       }
     }

     /// <summary>
     /// Takes the hash code of the GUID part, the same text that Equals compares
     /// Allows this type to be used as a key in a <see cref="Dictionary"/> or <see cref="HashSet"/>
     /// </summary>
     /// <returns>The hashcode </returns>
     public override int GetHashCode() {
       return GuidString.GetHashCode();
     }

     /// <summary>
     /// Built from Guid.Empty, so its GuidString is the zero GUID in hyphenated form.
     /// </summary>
     public static SdcISOToleranceSection__Ref Empty = new SdcISOToleranceSection__Ref( Guid.Empty );

     public static readonly Type TypeReferredTo = typeof (SdcISOToleranceSection);
   }
