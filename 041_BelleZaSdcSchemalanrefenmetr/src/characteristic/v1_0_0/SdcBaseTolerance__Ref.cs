using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Automatically generated type describing a reference to a strict Base domain interface of type lanrefen.metr.characteristic:BaseTolerance-1.0.0.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcBaseTolerance__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcBaseTolerance__Ref : ISdc__Ref
    {
        /// <summary>
		/// This is used to verify that the prefix in an Sdc serialized object type string is correct.
		/// </summary>
        public const string Knuckle = "BASETOLERANCE";

        /// <summary>
        /// Converts an existing ISdcBaseCharacteristic__Ref to ISdcBaseTolerance__Ref by reinterpreting it.  No validation involved.
        /// </summary>
        /// <param name="source">An existing SdcBaseCharacteristic__Ref object.</param>
        /// <returns>This object, but as a ISdcBaseTolerance__Ref.</returns>
		public static explicit operator SdcBaseTolerance__Ref(SdcBaseCharacteristic__Ref source) => new SdcBaseTolerance__Ref(source.AsString);


        /// <summary>
        /// Converts an existing ISdcBaseTolerance__Ref to an ISdcBaseCharacteristic__Ref by reinterpreting it.  No validation involved.
        /// </summary>
        /// <param name="source">An existing SdcBaseTolerance__Ref object.</param>
        /// <returns>This object, but as a ISdcBaseCharacteristic__Ref.</returns>
		public static implicit operator SdcBaseCharacteristic__Ref(SdcBaseTolerance__Ref source) => new SdcBaseCharacteristic__Ref(source.AsString);


        /// <summary>
        /// Converts an existing Sdc__Ref to ISdcBaseTolerance__Ref by reinterpreting it.  No validation involved.
        /// </summary>
        /// <param name="source">An existing Sdc__Ref object.</param>
        /// <returns>This object, but as a ISdcBaseTolerance__Ref.</returns>
		public static explicit operator SdcBaseTolerance__Ref(Sdc__Ref source) => new SdcBaseTolerance__Ref(source.AsString);


        /// <summary>
        /// Converts ISdcBaseTolerance__Ref to an Sdc__Ref implicitly through reinterpretation. No validation or changes are made.
        /// </summary>
        /// <param name="source">An existing ISdcBaseTolerance_Ref</param>
        /// <returns>This object, but as an Sdc__Ref.</returns>
		public static implicit operator Sdc__Ref(SdcBaseTolerance__Ref source) => new Sdc__Ref(source.AsString);


        /// <summary>
        /// Constructor taking a string.  The string is used as the reference, prefixed with the classification if it has none.
        /// </summary>
        /// <param name="value">String of format "ClassificationPrefix:Guid" or "Guid", where Guid is any valid string
        /// parseable as a Guid.</param>
		public SdcBaseTolerance__Ref(string value)
		{
            // Any colon means a prefix is already present and the string is kept as given, so a
            // prefix carried over from a characteristic reference stays as it was.
            if (value.Contains(":"))
            {
                this.AsString = value;
                return;
            }
            // A bare GUID gets this type's prefix, e.g. "abc" becomes "BASETOLERANCE:abc".
            this.AsString = Knuckle + ":" + value;
        }


        /// <summary>
        /// Constructor taking a Guid. A dereferencer with the passed guid value is created.
        /// </summary>
        /// <param name="source">The guid to create a reference for.</param>
		public SdcBaseTolerance__Ref(Guid source)
        {
            // Guid.ToString() gives the lowercase hyphenated form, so references built from the
            // same Guid yield equal strings.
            this.AsString = Knuckle + ":" + source.ToString();
        }


        /// <summary>
        /// Default constructor, generates a dereferencer with a random guid.
        /// </summary>
		public SdcBaseTolerance__Ref() : this(Guid.NewGuid()) {}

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
        public static bool operator ==(SdcBaseTolerance__Ref lhs, SdcBaseTolerance__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;

        /// <summary>
        /// Compares two Sdc Guid Reference objects for the same underlying GUID value.
        /// </summary>
        /// <param name="lhs">The first Sdc Guid Reference object.</param>
        /// <param name="rhs">The second Sdc Guid Reference object.</param>
        /// <returns>True if they are different, false otherwise.</returns>
        public static bool operator !=(SdcBaseTolerance__Ref lhs, SdcBaseTolerance__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;


        /// <summary>
        /// Compares with another identical object for equality of underlying GUIDS.
        /// </summary>
        /// <param name="other"></param>
        /// <returns>True if equal by GUID, false otherwise.</returns>
            public bool Equals(SdcBaseTolerance__Ref other) =>
                    GuidString == other.GuidString;
        

        /// <inheritdoc/>
        public override bool Equals(object obj)
        {
            // Only the same ref type can match; an SdcBaseCharacteristic__Ref with the same GUID
            // still compares unequal here.
            if (obj is SdcBaseTolerance__Ref o)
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
        public static SdcBaseTolerance__Ref Empty = new SdcBaseTolerance__Ref(Guid.Empty);

        /// <summary>
        /// Static property showing the type that is referred to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcBaseTolerance);
}

}
