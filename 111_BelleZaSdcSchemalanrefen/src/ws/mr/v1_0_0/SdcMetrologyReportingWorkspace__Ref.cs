using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_0_0
{
	/// <summary>
	/// Strongly-typed reference <c> METROLOGYREPORTINGWORKSPACE:&lt;guid&gt; </c> to SdcMetrologyReportingWorkspace type.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMetrologyReportingWorkspace__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcMetrologyReportingWorkspace__Ref : ISdc__Ref
	{
        /// <summary>
        /// Prefix added when no colon is present; equality does not look at it, so a workspace and
        /// a sample with the same guid text compare equal once cast to the same type.
        /// </summary>
        public const string Knuckle = "METROLOGYREPORTINGWORKSPACE";

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcMetrologyReportingWorkspace__Ref(BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref source)
        {
            // Narrowing from the general workspace reference keeps its text; any prefix it carries
            // stays in the result.
            return new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref(SdcMetrologyReportingWorkspace__Ref source)
        {
            // Widening to the workspace reference keeps the full string, so converting back gives
            // an equal reference.
            return new BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref(source.AsString);
        }

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcMetrologyReportingWorkspace__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source)
        {
            // No type check is made; only the text is carried over.
            return new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcMetrologyReportingWorkspace__Ref source)
        {
            // The prefix survives the conversion, so the parent reference still shows which type
            // it came from.
            return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
        }

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcMetrologyReportingWorkspace__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source)
        {
            // Like the other narrowing casts, this converts whatever entity the source names.
            return new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcMetrologyReportingWorkspace__Ref source)
        {
            // The same text is handed on unchanged.
            return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        /// <summary>
        /// Explicitly casts an sdc type reference to this sdc type reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Strongly-typed sdc type reference.</returns>
        public static explicit operator SdcMetrologyReportingWorkspace__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        {
            // The generic reference may hold any prefix; the result keeps it as it is.
            return new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        }

        /// <summary>
        /// Implicitly casts this sdc type reference to it's parent reference.
        /// </summary>
        /// <param name="source">Sdc type reference to be converted.</param>
        /// <returns>Parent sdc type reference.</returns>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMetrologyReportingWorkspace__Ref source)
        {
            // Widening to the most general reference keeps the full text.
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

		/// <summary>
		/// Create Metrologyreportingworkspace type reference from a string.  If the string contains a ':', it is assumed that this is a complete referece (<c>QUOTEREQUEST:de63f42b-f3f5-42a7-a9e6-9b026feaa128</c>); we create a reference from it as-is.  If not, we assume that we have been given a guid, and we create the reference using the guid and type name as a prefix (e.g., a passed-in string <c>de63f42b-f3f5-42a7-a9e6-9b026feaa128</c> would create the same reference as stated above).
		/// </summary>
		/// <param name="source">The string to convert to a reference.</param>
		public SdcMetrologyReportingWorkspace__Ref(string value)
        {
            // A null value throws here. Text with several colons is kept whole, and only the part
            // after the last colon counts as the guid.
            if (value.Contains(":"))
                AsString = value;
			else
				AsString = Knuckle + ":" + value;
		}
		
		/// <summary>
		/// Create Metrologyreportingworkspace type reference from a Guid.
		/// </summary>
		/// <param name="source">The Guid to convert to a reference.</param>
		public SdcMetrologyReportingWorkspace__Ref(Guid source)
		{
			// Guid.ToString gives the hyphenated form, so GuidString holds a value Guid.Parse
			// accepts.
			AsString = Knuckle + ":" + source.ToString();
		}

		/// <summary>
		/// Default constructor to create Metrologyreportingworkspace type reference with a new Guid.
		/// </summary>
		public SdcMetrologyReportingWorkspace__Ref() : this(Guid.NewGuid())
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
		public static bool operator == (SdcMetrologyReportingWorkspace__Ref lhs, SdcMetrologyReportingWorkspace__Ref rhs) => (lhs.GuidString == rhs.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="lhs">Reference on left-hand side of operator</param>
		/// <param name="rhs">Reference on right-hand side of operator</param>
		/// <returns>True if not equal, false if so.</returns>
		public static bool operator != (SdcMetrologyReportingWorkspace__Ref lhs, SdcMetrologyReportingWorkspace__Ref rhs) => (lhs.GuidString != rhs.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="other">Object to compare this instance with.</param>
		/// <returns>True if equal, false if not.</returns>
		public bool Equals(SdcMetrologyReportingWorkspace__Ref other) => (GuidString == other.GuidString);

		/// <summary>
		/// Comparison operator for type references.
		/// </summary>
		/// <param name="obj">Object to compare this instance with.</param>
		/// <returns>True if equal, false if not.</returns>
		public override bool Equals(object obj)
		{
			// Only a boxed reference of this type can match; other reference types always give
			// false.
			if (obj is SdcMetrologyReportingWorkspace__Ref)
			{
				// Comparison is by guid text alone, with no change to case, so differently cased
				// forms of one guid are unequal.
				SdcMetrologyReportingWorkspace__Ref target = (SdcMetrologyReportingWorkspace__Ref)obj;
				// Defers to the typed Equals, so the object and typed forms always give the same
				// answer.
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
		/// Typed reference with empty Guid value (<c>METROLOGYREPORTINGWORKSPACE:00000000-0000-0000-0000-000000000000</c>)
		/// </summary>
		public static SdcMetrologyReportingWorkspace__Ref Empty = new SdcMetrologyReportingWorkspace__Ref(Guid.Empty);

		/// <summary>
		/// Type info for sdc type(s) referred to.
		/// </summary>
		public static readonly System.Type TypeReferredTo = typeof(SdcMetrologyReportingWorkspace);
	}
}
