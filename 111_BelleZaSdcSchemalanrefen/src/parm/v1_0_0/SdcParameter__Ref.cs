/*
 * Wraps a reference to any parameter as a prefix:id string. It widens implicitly to the
 * business-entity and base reference types and narrows explicitly from them, passing AsString
 * whole to the target constructor each time. Equality and hashing use only the text after the last
 * colon.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcParameter__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcParameter__Ref : ISdc__Ref
    {
        public const string Knuckle = "PARAMETER";

        #region explicit / implicit

        public static explicit operator SdcParameter__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcParameter__Ref(source.AsString);
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcParameter__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
        public static explicit operator SdcParameter__Ref(Sdc__Ref source) => new SdcParameter__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcParameter__Ref source) => new Sdc__Ref(source.AsString);
        #endregion

        public SdcParameter__Ref(string value)
        {
            // Strings without a colon get the prefix, so "42" becomes "PARAMETER:42"; strings with
            // one, such as "NORMALPARAMETER:42", stay as given.
            AsString = value.Contains(":") ? value : $"{Knuckle}:{value}";
        }

        public SdcParameter__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Builds a new random id each time; this constructor does not run for default values.
        /// </summary>
        public SdcParameter__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Split on ':' and take the last piece: "PARAMETER:42" gives "42", and a string with no
        /// colon comes back whole.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcParameter__Ref lhs, SdcParameter__Ref rhs)
        {
            // Compares ids only, so a reference converted from a normal-parameter reference still
            // equals one built here from the same id.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcParameter__Ref lhs, SdcParameter__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcParameter__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcParameter__Ref t)
                return Equals(t);
            else
                return false;
        }

        public override int GetHashCode()
        {
            // Uses the same id text as equality, which keeps hashing consistent with ==.
            return GuidString.GetHashCode();
        }

        public static SdcParameter__Ref Empty = new SdcParameter__Ref(Guid.Empty);
        /// <summary>
        /// Points at the parameter interface, not at a concrete class.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcParameter);
    }
}
