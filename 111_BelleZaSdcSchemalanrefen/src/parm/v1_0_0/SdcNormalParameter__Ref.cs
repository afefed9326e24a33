/*
 * Wraps a reference to a normal parameter as one string of the form prefix:id, where the id is
 * normally a GUID. Implicit conversions widen it to the parameter, business-entity and base
 * reference types, and explicit ones narrow back. Each conversion hands AsString whole to the
 * target's string constructor. Equality and hashing look only at the text after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcNormalParameter__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcNormalParameter__Ref : ISdc__Ref
    {
        public const string Knuckle = "NORMALPARAMETER";

        #region explicit / implicit

        /// <summary>
        /// Narrowing keeps the source string whole because it already contains a colon, so a value
        /// made from "PARAMETER:x" keeps that prefix.
        /// </summary>
        public static explicit operator SdcNormalParameter__Ref(SdcParameter__Ref source) => new SdcNormalParameter__Ref(source.AsString);
        public static implicit operator SdcParameter__Ref(SdcNormalParameter__Ref source) => new SdcParameter__Ref(source.AsString);
        public static explicit operator SdcNormalParameter__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcNormalParameter__Ref(source.AsString);
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcNormalParameter__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
        public static explicit operator SdcNormalParameter__Ref(Sdc__Ref source) => new SdcNormalParameter__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcNormalParameter__Ref source) => new Sdc__Ref(source.AsString);
        #endregion

        public SdcNormalParameter__Ref(string value)
        {
            // A bare id gains the prefix, so "abc" becomes "NORMALPARAMETER:abc"; any string that
            // contains a colon is kept unchanged.
            AsString = value.Contains(":") ? value : $"{Knuckle}:{value}";
        }

        public SdcNormalParameter__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Each call makes a fresh random GUID; default(SdcNormalParameter__Ref) and array elements
        /// skip this constructor and leave AsString null.
        /// </summary>
        public SdcNormalParameter__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Takes the text after the last colon, so "A:B:c" gives "c".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcNormalParameter__Ref lhs, SdcNormalParameter__Ref rhs)
        {
            // Compares only the id text, with ordinal rules: "PARAMETER:x" equals
            // "NORMALPARAMETER:x", while the upper- and lower-case forms of one GUID do not match.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcNormalParameter__Ref lhs, SdcNormalParameter__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcNormalParameter__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcNormalParameter__Ref t)
                return Equals(t);
            else
                return false;
        }

        public override int GetHashCode()
        {
            // Hashes the same text that equality compares, so equal references hash alike.
            return GuidString.GetHashCode();
        }

        public static SdcNormalParameter__Ref Empty = new SdcNormalParameter__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcNormalParameter);
    }
}
