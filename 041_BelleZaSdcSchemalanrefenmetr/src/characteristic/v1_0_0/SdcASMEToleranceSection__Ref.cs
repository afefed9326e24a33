using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Automatically generated type describing a reference to a strict Sdc domain object of type lanrefen.metr.characteristic:ASMEToleranceSection-1.0.0.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEToleranceSection__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcASMEToleranceSection__Ref : ISdc__Ref
    {
        /// <summary>
		/// This is used to verify that the prefix in an Sdc serialized object type string is correct.
		/// </summary>
        public const string Knuckle = "ASMETOLERANCESECTION";

        /// <summary>
        /// Converts an existing Sdc__Ref to ISdcASMEToleranceSection__Ref by reinterpreting it.  No validation involved.
        /// </summary>
        /// <param name="source">An existing Sdc__Ref object.</param>
        /// <returns>This object, but as a ISdcASMEToleranceSection__Ref.</returns>
		public static explicit operator SdcASMEToleranceSection__Ref(Sdc__Ref source) => new SdcASMEToleranceSection__Ref(source.AsString);


        /// <summary>
        /// Converts ISdcASMEToleranceSection__Ref to an Sdc__Ref implicitly through reinterpretation. No validation or changes are made.
        /// </summary>
        /// <param name="source">An existing ISdcASMEToleranceSection_Ref</param>
        /// <returns>This object, but as an Sdc__Ref.</returns>
		public static implicit operator Sdc__Ref(SdcASMEToleranceSection__Ref source) => new Sdc__Ref(source.AsString);


        /// <summary>
        /// Constructor taking a string.  The string is used as the reference, prefixed with the classification if it has none.
        /// </summary>
        /// <param name="value">String of format "ClassificationPrefix:Guid" or "Guid", where Guid is any valid string
        /// parseable as a Guid.</param>
		public SdcASMEToleranceSection__Ref(string value)
		{
            // Any colon means a prefix is already present and the string is kept as given, even if
            // that prefix names another type.
            if (value.Contains(":"))
            {
                this.AsString = value;
                return;
            }
            // A bare GUID gets this type's prefix, e.g. "abc" becomes "ASMETOLERANCESECTION:abc".
            this.AsString = Knuckle + ":" + value;
        }


        /// <summary>
        /// Constructor taking a Guid. A dereferencer with the passed guid value is created.
        /// </summary>
        /// <param name="source">The guid to create a reference for.</param>
		public SdcASMEToleranceSection__Ref(Guid source)
        {
            // Guid.ToString() gives the lowercase hyphenated form, so references built from the
            // same Guid yield equal strings.
            this.AsString = Knuckle + ":" + source.ToString();
        }


        /// <summary>
        /// Default constructor, generates a dereferencer with a random guid.
        /// </summary>
		public SdcASMEToleranceSection__Ref() : this(Guid.NewGuid()) {}

        /// <summary>
        /// The whole type string of the referred-to Sdc object, including the prefix classification and the guid used for referral.
        /// </summary>
		public string AsString { get; init; }


        /// <summary>
        /// Parses the GuidString property to get a Guid.
        /// </summary>
        /// <returns>The referred-to Sdc object's Guid as a .NET Guid.</returns>
		[JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);


        /// <summary>
        /// The referred-to Sdc object's Guid in string format.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();


        /// <inheritdoc/>
        public override string ToString() => AsString;


        /// <summary>
        /// Compares two Sdc Guid Reference objects for the same underlying GUID value.
        /// </summary>
        /// <param name="lhs">The first Sdc Guid Reference object.</param>
        /// <param name="rhs">The second Sdc Guid Reference object.</param>
        /// <returns>True if they are equal, false otherwise.</returns>
        public static bool operator ==(SdcASMEToleranceSection__Ref lhs, SdcASMEToleranceSection__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;

        /// <summary>
        /// Compares two Sdc Guid Reference objects for the same underlying GUID value.
        /// </summary>
        /// <param name="lhs">The first Sdc Guid Reference object.</param>
        /// <param name="rhs">The second Sdc Guid Reference object.</param>
        /// <returns>True if they are different, false otherwise.</returns>
        public static bool operator !=(SdcASMEToleranceSection__Ref lhs, SdcASMEToleranceSection__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;


        /// <summary>
        /// Compares with another identical object for equality of underlying GUIDS.
        /// </summary>
        /// <param name="other"></param>
        /// <returns>True if equal by GUID, false otherwise.</returns>
            public bool Equals(SdcASMEToleranceSection__Ref other) =>
                    GuidString == other.GuidString;
        

        /// <inheritdoc/>
        public override bool Equals(object obj)
        {
            // Only the same ref type can match; another ref struct with the same GUID still
            // compares unequal here.
            if (obj is SdcASMEToleranceSection__Ref o)
                return Equals(o);
            return false;
        }


        /// <inheritdoc/>
        public override int GetHashCode() => GuidString.GetHashCode();


        /// <summary>
        /// Empty Sdc Reference.  Guids will always keep their GUIDs, but 'Empty' is useful for initializing something
        /// that uses this type.  For example, using this naming convention all normal Sdc types will be initialized/
        /// defaulted to an "Empty" value for all referral properties.
        /// </summary>
        public static SdcASMEToleranceSection__Ref Empty = new SdcASMEToleranceSection__Ref(Guid.Empty);

        /// <summary>
        /// Static property showing the type that is referred to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcASMEToleranceSection);
}

}
