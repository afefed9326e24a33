/*
 * Wraps a reference to a sample spec reference object as a prefix:id string. Implicit conversions
 * widen it to the sample-spec, business-entity and base reference types, and explicit ones narrow
 * it back; every conversion passes AsString whole to the target's string constructor. Equality,
 * inequality and hashing all work on the text after the last colon.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSampleSpecRef__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSampleSpecRef__Ref : ISdc__Ref
    {
        public const string Knuckle = "SAMPLESPECREF";

        #region explicit / implicit

        /// <summary>
        /// This pair links the type to plain sample-spec references. The string passes through
        /// intact, so "SAMPLESPEC:g" converted here keeps the SAMPLESPEC prefix and still compares
        /// equal, by id, to "SAMPLESPECREF:g".
        /// </summary>
        public static explicit operator SdcSampleSpecRef__Ref(SdcSampleSpec__Ref source) => new SdcSampleSpecRef__Ref(source.AsString);
        public static implicit operator SdcSampleSpec__Ref(SdcSampleSpecRef__Ref source) => new SdcSampleSpec__Ref(source.AsString);
        public static explicit operator SdcSampleSpecRef__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcSampleSpecRef__Ref(source.AsString);
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcSampleSpecRef__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
        public static explicit operator SdcSampleSpecRef__Ref(Sdc__Ref source) => new SdcSampleSpecRef__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcSampleSpecRef__Ref source) => new Sdc__Ref(source.AsString);
        #endregion

        public SdcSampleSpecRef__Ref(string value)
        {
            // A colon anywhere keeps the string as given; otherwise "abc" becomes
            // "SAMPLESPECREF:abc".
            AsString = value.Contains(":") ? value : $"{Knuckle}:{value}";
        }

        public SdcSampleSpecRef__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Gives a fresh random GUID on each call; default(SdcSampleSpecRef__Ref) bypasses it and
        /// leaves AsString null.
        /// </summary>
        public SdcSampleSpecRef__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// The last colon-separated piece: "SAMPLESPECREF:g" yields "g".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcSampleSpecRef__Ref lhs, SdcSampleSpecRef__Ref rhs)
        {
            // Ordinal comparison of ids only, so the prefix and any middle segments play no part.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcSampleSpecRef__Ref lhs, SdcSampleSpecRef__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcSampleSpecRef__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcSampleSpecRef__Ref t)
                return Equals(t);
            else
                return false;
        }

        public override int GetHashCode()
        {
            // Hashes the id text, matching what Equals compares.
            return GuidString.GetHashCode();
        }

        public static SdcSampleSpecRef__Ref Empty = new SdcSampleSpecRef__Ref(Guid.Empty);
        /// <summary>
        /// Names the concrete class this reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcSampleSpecRef);
    }
}
