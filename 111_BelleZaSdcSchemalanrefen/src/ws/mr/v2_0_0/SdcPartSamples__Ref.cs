using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v2_0_0
{
	/// <summary>
	/// Strongly-typed reference <c> PARTSAMPLES:&lt;guid&gt; </c> to SdcPartSamples type.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPartSamples__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPartSamples__Ref : ISdc__Ref
	{
        /// <summary>
        /// The prefix written before the colon when a reference is built from a bare guid or a Guid
        /// value; equality ignores it, so changing it alters stored text but not which references
        /// compare equal.
        /// </summary>
        public const string Knuckle = "PARTSAMPLES";

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcPartSamples__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source)
        {
            // The source text is kept as-is when it contains a colon, so a parent reference
            // carrying another prefix keeps that prefix; no check is made that it names part
            // samples.
            return new SdcPartSamples__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcPartSamples__Ref source)
        {
            // Widening keeps the full text, prefix included, so a round trip through the parent
            // reference yields the same string.
            return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
        }

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcPartSamples__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source)
        {
            // Like the other narrowing casts, this only copies the text; a reference to a
            // different entity type converts without error.
            return new SdcPartSamples__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcPartSamples__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcPartSamples__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            // The generic reference may point at any entity; the result keeps its prefix, and only
            // the part after the last colon takes part in equality.
            return new SdcPartSamples__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcPartSamples__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

		/// <summary>
		/// Create Partsamples type reference from a string.  If the string contains a ':', it is assumed that this is a complete referece (<c>QUOTEREQUEST:de63f42b-f3f5-42a7-a9e6-9b026feaa128</c>); we create a reference from it as-is.  If not, we assume that we have been given a guid, and we create the reference using the guid and type name as a prefix (e.g., a passed-in string <c>de63f42b-f3f5-42a7-a9e6-9b026feaa128</c> would create the same reference as stated above).
		/// </summary>
		/// <param name="source">The string to convert to a reference.</param>
		public SdcPartSamples__Ref(string value)
        {
            // A null value throws here before any prefix is added. An empty string gets the
            // prefix, giving "PARTSAMPLES:", whose guid part is empty, so reading the Guid later
            // throws.
            if (value.Contains(":"))
                AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}
		
		/// <summary>
		/// Create Partsamples type reference from a Guid.
		/// </summary>
		/// <param name="source">The Guid to convert to a reference.</param>
		public SdcPartSamples__Ref(Guid source)
		{
			// Guid.ToString uses the hyphenated lowercase form, which is what Guid.Parse reads
			// back in the Guid property.
			AsString = Knuckle + ":" + source.ToString();
		}

		/// <summary>
		/// Default constructor to create Partsamples type reference with a new Guid.
		/// </summary>
		public SdcPartSamples__Ref() : this(Guid.NewGuid())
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
		public static bool operator == (SdcPartSamples__Ref lhs, SdcPartSamples__Ref rhs) => (lhs.GuidString == rhs.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="lhs">Reference on left-hand side of operator</param>
		/// <param name="rhs">Reference on right-hand side of operator</param>
		/// <returns>True if not equal, false if so.</returns>
		public static bool operator != (SdcPartSamples__Ref lhs, SdcPartSamples__Ref rhs) => (lhs.GuidString != rhs.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="other">Object to compare this instance with.</param>
		/// <returns>True if equal, false if not.</returns>
		public bool Equals(SdcPartSamples__Ref other) => (GuidString == other.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="obj">Object to compare this instance with.</param>
		/// <returns>True if equal, false if not.</returns>
		public override bool Equals(object obj)
		{
			// Only a boxed reference of this exact struct type can be equal; a parent or generic
			// reference with the same text returns false.
			if (obj is SdcPartSamples__Ref)
			{
				// Equality goes through the typed Equals, so only the text after the last colon is
				// compared, case-sensitively.
				SdcPartSamples__Ref target = (SdcPartSamples__Ref)obj;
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
		/// Typed reference with empty Guid value (<c>PARTSAMPLES:00000000-0000-0000-0000-000000000000</c>)
		/// </summary>
		public static SdcPartSamples__Ref Empty = new SdcPartSamples__Ref(Guid.Empty);

		/// <summary>
		/// Type info for sdc type(s) referred to.
		/// </summary>
		public static readonly System.Type TypeReferredTo = typeof(SdcPartSamples);
	}
}
