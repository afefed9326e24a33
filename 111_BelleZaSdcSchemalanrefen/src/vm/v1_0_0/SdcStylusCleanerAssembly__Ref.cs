using System.ComponentModel;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// An SdcStylusCleanerAssembly__Ref as string of the form STYLUSCLEANERASSEMBLY:guid.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcStylusCleanerAssembly__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcStylusCleanerAssembly__Ref : generated.ISdc__Ref
    {
        /// <summary>
        /// Prefix placed before the guid in AsString, as in STYLUSCLEANERASSEMBLY:guid.
        /// </summary>
        public const string Knuckle = "STYLUSCLEANERASSEMBLY";

        /// <summary>
        /// Narrowing from the more general reference keeps the string unchanged, so a different
        /// prefix survives because it contains ':'.
        /// </summary>
        public static explicit operator SdcStylusCleanerAssembly__Ref(vm.v1_0_0.SdcHardwareAssembly__Ref source)
        {
            return new SdcStylusCleanerAssembly__Ref(source.AsString);
        }

        /// <summary>
        /// Widening keeps this prefix in the string; only the general type changes.
        /// </summary>
        public static implicit operator vm.v1_0_0.SdcHardwareAssembly__Ref(SdcStylusCleanerAssembly__Ref source)
        {
            return new vm.v1_0_0.SdcHardwareAssembly__Ref(source.AsString);
        }

        public static explicit operator SdcStylusCleanerAssembly__Ref(prd.v1_0_0.SdcAssembly__Ref source)
        {
            return new SdcStylusCleanerAssembly__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcAssembly__Ref(SdcStylusCleanerAssembly__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcAssembly__Ref(source.AsString);
        }

        public static explicit operator SdcStylusCleanerAssembly__Ref(prd.v1_0_0.SdcComponent__Ref source)
        {
            return new SdcStylusCleanerAssembly__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(SdcStylusCleanerAssembly__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(source.AsString);
        }

        public static explicit operator SdcStylusCleanerAssembly__Ref(prd.v1_0_0.SdcHasPorts__Ref source)
        {
            return new SdcStylusCleanerAssembly__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(SdcStylusCleanerAssembly__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(source.AsString);
        }

        public static explicit operator SdcStylusCleanerAssembly__Ref(generated.Sdc__Ref source)
        {
            return new SdcStylusCleanerAssembly__Ref(source.AsString);
        }

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcStylusCleanerAssembly__Ref source)
        {
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// The value is either the string representation (containing ':') or the canonical Guid.</summary>
        public SdcStylusCleanerAssembly__Ref(string value)
        {
            // Any value with a colon is taken as already prefixed and is not checked; a bare guid
            // gets the prefix, so "abc" becomes "STYLUSCLEANERASSEMBLY:abc". A null value throws
            // here.
            if (value.Contains(':'))
                this.AsString = value;
            else this.AsString = "STYLUSCLEANERASSEMBLY:" + value;
        }

        /// <summary>
        /// Guid.ToString gives the lowercase hyphenated "D" form, so GuidString matches other refs
        /// built from a Guid.
        /// </summary>
        public SdcStylusCleanerAssembly__Ref(Guid source)
        {
            this.AsString = "STYLUSCLEANERASSEMBLY:" + source.ToString();
        }

        /// <summary>
        /// A parameterless new gives a fresh random guid, while default(...) leaves AsString null
        /// and GuidString would throw.
        /// </summary>
        public SdcStylusCleanerAssembly__Ref()
            : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// The string representation of this instance.
        /// </summary>
        public string AsString { get; init; }

        /// <summary>
        /// The Guid value of the target entity.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// The string form of the embedded 
        /// canonical guid of the target 
        /// entity.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        /// <summary>
        /// The string representation.
        /// </summary>
        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Compares the guids of two instances.
        /// </summary>
        public static bool operator ==(SdcStylusCleanerAssembly__Ref lhs, SdcStylusCleanerAssembly__Ref rhs)
        {
            // Only the text after the last ':' is compared, so refs with different prefixes but
            // the same guid text are equal; the comparison is ordinal and case-sensitive.
            return (lhs.GuidString == rhs.GuidString);
        }

        /// <summary>
        /// Compares the guids of two instances.
        /// </summary>
        public static bool operator !=(SdcStylusCleanerAssembly__Ref lhs, SdcStylusCleanerAssembly__Ref rhs)
        {
            return (lhs.GuidString != rhs.GuidString);
        }

        /// <summary>
        /// Compares two instances for equality.
        /// </summary>
        public bool Equals(SdcStylusCleanerAssembly__Ref other)
        {
            return (this.GuidString == other.GuidString);
        }

        /// <summary>
        /// Compares to another instance for equality.
        /// </summary>
        public override bool Equals(object? obj)
        {
            // Refs of other types, even with the same guid, are never equal here.
            if (obj is SdcStylusCleanerAssembly__Ref)
            {
                SdcStylusCleanerAssembly__Ref to = (SdcStylusCleanerAssembly__Ref)obj;
                return this.Equals(to);
            }
            return false;
        }

        /// <summary>
        /// The hash code of this instance, based on the entity guid.
        /// </summary>

        public override int GetHashCode()
        {
            // Hashes the same guid text used for equality, so equal refs hash alike.
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// Not readonly, so assignment anywhere changes the default used by every record
        /// initializer that reads it.
        /// </summary>
        public static SdcStylusCleanerAssembly__Ref Empty = new SdcStylusCleanerAssembly__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcStylusCleanerAssembly);

    } // struct
} // namespace
