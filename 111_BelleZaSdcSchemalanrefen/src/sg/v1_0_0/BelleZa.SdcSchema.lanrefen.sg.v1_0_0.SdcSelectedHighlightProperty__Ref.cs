namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    using global::System;
    using global::System.Linq;
    using global::System.Collections.Generic;
    using global::System.ComponentModel;
    using global::BelleZa.SdcSchema.lanrefen.Generic;
    using global::BelleZa.SdcSchema.lanrefen.generated;
    using global::Newtonsoft.Json;

    /// <summary>
    /// A simpler version of the ShaderMaterialProperty that just uses a pair of booleans to indicate whether an object is 'selected' or 'highlighted'.
    /// This will tell the SignalGraph whether an object may not be 'picked' by the ray ('selectable'), or cause it to show up differently ('highlighted').
    /// Client programmers may give specific instructions to 3D rendering engines in specific applications as to how these visual cues should present.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSelectedHighlightProperty__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSelectedHighlightProperty__Ref : ISdc__Ref
    {
        /// <summary>
        /// This prefix goes before the colon when a reference is built from a bare GUID string or a
        /// System.Guid, for example "SELECTEDHIGHLIGHTPROPERTY:" followed by the GUID text.
        /// </summary>
        public const string Knuckle = "SELECTEDHIGHLIGHTPROPERTY";
        
        /// <summary>
        /// The reference as a string, in [typename]:[guid] form.
        /// </summary>
        public string AsString { get; init; }

        /// <summary>
        /// Returns a Guid for the referred-to object.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }

        /// <summary>
        /// Returns just the GUID component of the reference  
        /// </summary>
        public string GuidString { get { return this.AsString.Split(':').Last(); } }

        /// <summary>
        /// Returns the reference as a string.
        /// </summary>
        /// <returns>Stringized reference.</returns>
        public override string ToString()
        {
            // This returns the full stored text with its prefix, so passing it back to the string
            // constructor gives the same AsString.
            return this.AsString;
        }

        /// <summary>
        /// Compares two references for equality.
        /// </summary>
        /// <param name="lhs">Left-hand side reference.</param>
        /// <param name="rhs">Right-hand side reference.</param>
        /// <returns>True, if they are equal; false, if not.</returns>
        public static bool operator ==(SdcSelectedHighlightProperty__Ref lhs, SdcSelectedHighlightProperty__Ref rhs)
        {
            // Only the text after the last colon is compared. "PROPERTY:abc" and
            // "SELECTEDHIGHLIGHTPROPERTY:abc" compare equal.
            return lhs.GuidString == rhs.GuidString;
        }

        /// <summary>
        /// Compares two references for inequality.
        /// </summary>
        /// <param name="lhs">Left-hand side reference.</param>
        /// <param name="rhs">Right-hand side reference.</param>
        /// <returns>True, if they are not equal; false, if they are equal</returns>
        public static bool operator !=(SdcSelectedHighlightProperty__Ref lhs, SdcSelectedHighlightProperty__Ref rhs)
        {
            // This is kept as the exact negation of operator ==.
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Is this reference the same as another object?
        /// </summary>
        /// <param name="other">Another object.</param>
        /// <returns>Boolean indicator - true if the same, false if not</returns>
        public bool Equals(SdcSelectedHighlightProperty__Ref other)
        {
            // This uses the same GUID-only comparison as operator ==, so the two always agree.
            return GuidString == other.GuidString;
        }

        /// <summary>
        /// Is this reference the same as another object?
        /// </summary>
        /// <param name="obj">Another object.</param>
        /// <returns>Boolean indicator - true if the same, false if not</returns>
        public override bool Equals(System.Object obj)
        {
            // A null argument can never match, because this struct cannot be null.
            if (obj == null) return false;
            // Only a boxed value of this exact struct type can match. An SdcProperty__Ref with the
            // same GUID returns false here.
            if (obj is SdcSelectedHighlightProperty__Ref t) return Equals(t);
            return false;
        }

        /// <summary>
        /// Return the hash code for this reference.
        /// </summary>
        /// <returns>Hash code.</returns>
        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// Explicit conversion from the parent class.
        /// </summary>
        /// <param name="source">The base class.</param>
        public static explicit operator SdcSelectedHighlightProperty__Ref(SdcProperty__Ref source)
        {
            // The source string contains a colon, so it is kept as it is. A reference that arrived
            // as "PROPERTY:abc" keeps that prefix after the cast.
            return new SdcSelectedHighlightProperty__Ref(source.AsString);
        }

        /// <summary>
        /// Implicit conversion to the parent class.
        /// </summary>
        /// <param name="source">The derived class.</param>
        public static implicit operator SdcProperty__Ref(SdcSelectedHighlightProperty__Ref source)
        {
            // AsString passes through unchanged, so the property reference keeps the
            // "SELECTEDHIGHLIGHTPROPERTY" prefix.
            return new SdcProperty__Ref(source.AsString);
        }

        /// <summary>
        /// Rolled-up reference conversion from the internal generated.Sdc__Ref type.
        /// </summary>
        /// <param name="source"></param>
        public static explicit operator SdcSelectedHighlightProperty__Ref(generated.Sdc__Ref source)
        {
            // The string from the generated reference is kept as it is when it contains a colon.
            // Otherwise this type's prefix is added.
            return new SdcSelectedHighlightProperty__Ref(source.AsString);
        }

        /// <summary>
        /// Rolled-up reference conversion to the internal generated.Sdc__Ref type.
        /// </summary>
        /// <param name="source"></param>
        public static implicit operator generated.Sdc__Ref(SdcSelectedHighlightProperty__Ref source)
        {
            // The full text goes to the generated type, prefix included.
            return new generated.Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// Creates a reference from a string. If the string already contains a colon, it is taken
        /// as a fully formed [typename]:[guid] reference and passed through to .AsString;
        /// otherwise the type prefix is added in front of it.
        /// </summary>
        /// <param name="value">String-ized form of the GUID, or a complete reference.</param>
        public SdcSelectedHighlightProperty__Ref(string value)
        {
            // If it contains a colon, it's already correctly formatted.
            if (value.Contains(":"))
            {
                // Any colon counts as a full reference, and no check is made that the prefix
                // belongs to this type.
                this.AsString = value;
            }
            else // Otherwise, establish the correct prefix.
            {
                // For example "1234" becomes "SELECTEDHIGHLIGHTPROPERTY:1234". The value is not
                // checked, so AsGuid throws FormatException later if it is not a GUID.
                this.AsString = $"{Knuckle}:{value}";
            }
        }

        /// <summary>
        /// Converts a .NET GUID structure into a reference, and will set the prefix appropriately.
        /// </summary>
        /// <param name="source">A System.Guid.</param>
        public SdcSelectedHighlightProperty__Ref(System.Guid source)
        {
            // Guid.ToString() gives the 36-character hyphenated lowercase form.
            this.AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Creates a new reference with a new GUID.
        /// </summary>
        public SdcSelectedHighlightProperty__Ref() : this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        /// Defines an empty reference, initialized to the all-zero GUID.
        /// </summary>
        public static SdcSelectedHighlightProperty__Ref Empty = new SdcSelectedHighlightProperty__Ref(Guid.Empty);

        /// <summary>
        /// A type value used to query and identify the type of object this reference points to,
        /// which this reference type was declared to point to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcSelectedHighlightProperty);
    } // end struct
} // end namespace
