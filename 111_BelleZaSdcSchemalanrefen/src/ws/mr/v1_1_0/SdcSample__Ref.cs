using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_1_0
{
	/// <summary>
	/// Strongly-typed reference <c> SAMPLE:&lt;guid&gt; </c> to SdcSample type.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSample__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcSample__Ref : ISdc__Ref
	{
        /// <summary>
        /// Prefix used when building from a guid; a string that already has a colon is stored
        /// unchanged whatever prefix it has.
        /// </summary>
        public const string Knuckle = "SAMPLE";

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcSample__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            // Only the text is copied; a generic reference to another entity type becomes a sample
            // reference without any check.
            return new SdcSample__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSample__Ref source)
        {
            // The generic reference receives the full text, so its prefix survives the conversion.
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

		/// <summary>
		/// Create Sample type reference from a string.  If the string contains a ':', it is assumed that this is a complete referece (<c>QUOTEREQUEST:de63f42b-f3f5-42a7-a9e6-9b026feaa128</c>); we create a reference from it as-is.  If not, we assume that we have been given a guid, and we create the reference using the guid and type name as a prefix (e.g., a passed-in string <c>de63f42b-f3f5-42a7-a9e6-9b026feaa128</c> would create the same reference as stated above).
		/// </summary>
		/// <param name="source">The string to convert to a reference.</param>
		public SdcSample__Ref(string value)
        {
            // Any colon counts as a complete reference, so a value like "X:Y" is stored as it is
            // and its guid part is "Y".
            if (value.Contains(":"))
                AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}
		
		/// <summary>
		/// Create Sample type reference from a Guid.
		/// </summary>
		/// <param name="source">The Guid to convert to a reference.</param>
		public SdcSample__Ref(Guid source)
		{
			// Example: Guid.Empty gives "SAMPLE:00000000-0000-0000-0000-000000000000", the value
			// held by Empty.
			AsString = Knuckle + ":" + source.ToString();
		}

		/// <summary>
		/// Default constructor to create Sample type reference with a new Guid.
		/// </summary>
		public SdcSample__Ref() : this(Guid.NewGuid())
		{
		}

		/// <summary>
		/// Gets the reference as a string; this is initialized upon construction, and cannot be changed.
		/// </summary>
		public string AsString { get; init; }

		/// <summary>
		/// Gets the reference as a Guid.
		/// </summary>
		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Gets the guid portion of the reference as a string.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		/// <summary>
		/// Returns the string representation of the reference.
		/// </summary>
		/// <returns>String representation of the reference.</returns>
		public override string ToString() => AsString;

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="lhs">Reference on left-hand side of operator</param>
		/// <param name="rhs">Reference on right-hand side of operator</param>
		/// <returns>True if equal, false if not.</returns>
		public static bool operator == (SdcSample__Ref lhs, SdcSample__Ref rhs) => (lhs.GuidString == rhs.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="lhs">Reference on left-hand side of operator</param>
		/// <param name="rhs">Reference on right-hand side of operator</param>
		/// <returns>True if not equal, false if so.</returns>
		public static bool operator != (SdcSample__Ref lhs, SdcSample__Ref rhs) => (lhs.GuidString != rhs.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="other">Object to compare this instance with.</param>
		/// <returns>True if equal, false if not.</returns>
		public bool Equals(SdcSample__Ref other) => (GuidString == other.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="obj">Object to compare this instance with.</param>
		/// <returns>True if equal, false if not.</returns>
		public override bool Equals(object obj)
		{
			// A reference of any other type, null included, compares unequal even when its text
			// matches.
			if (obj is SdcSample__Ref)
			{
				// Unboxing copies the struct; the comparison then uses only the guid text after
				// the last colon.
				SdcSample__Ref target = (SdcSample__Ref)obj;
				return this.Equals(target);
			}
			else
				return false;
		}

		/// <summary>
		/// Return hash for this type reference.
		/// </summary>
		/// <returns>Hash code for this type reference.</returns>
		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Typed reference with empty Guid value (<c>SAMPLE:00000000-0000-0000-0000-000000000000</c>)
		/// </summary>
		public static SdcSample__Ref Empty = new SdcSample__Ref(Guid.Empty);

		/// <summary>
		/// Type info for sdc type(s) referred to.
		/// </summary>
		public static readonly System.Type TypeReferredTo = typeof(SdcSample);
	}
}
