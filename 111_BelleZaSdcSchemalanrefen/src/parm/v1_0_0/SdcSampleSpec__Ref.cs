/*
 * Wraps a reference to a sample spec as a prefix:id string. It converts implicitly up to the
 * business-entity and base reference types and explicitly down from them, keeping the full string
 * each time. Comparison and hashing use only the id after the last colon.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSampleSpec__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSampleSpec__Ref : ISdc__Ref
    {
        public const string Knuckle = "SAMPLESPEC";

        #region explicit / implicit

        public static explicit operator SdcSampleSpec__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcSampleSpec__Ref(source.AsString);
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcSampleSpec__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);
        public static explicit operator SdcSampleSpec__Ref(Sdc__Ref source) => new SdcSampleSpec__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcSampleSpec__Ref source) => new Sdc__Ref(source.AsString);
        #endregion

        public SdcSampleSpec__Ref(string value)
        {
            // Prefixes only strings with no colon, so "7f" becomes "SAMPLESPEC:7f";
            // "SAMPLESPECREF:7f" is stored unchanged and keeps that prefix.
            AsString = value.Contains(":") ? value : $"{Knuckle}:{value}";
        }

        public SdcSampleSpec__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Each call draws a new GUID; a default-valued struct never runs this and has a null
        /// AsString.
        /// </summary>
        public SdcSampleSpec__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// For "SAMPLESPEC:7f" this yields "7f".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcSampleSpec__Ref lhs, SdcSampleSpec__Ref rhs)
        {
            // Two references are equal when their id text matches exactly, case included, whatever
            // their prefixes.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcSampleSpec__Ref lhs, SdcSampleSpec__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcSampleSpec__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcSampleSpec__Ref t)
                return Equals(t);
            else
                return false;
        }

        public override int GetHashCode()
        {
            // Same text as equality, so equal values share a hash.
            return GuidString.GetHashCode();
        }

        public static SdcSampleSpec__Ref Empty = new SdcSampleSpec__Ref(Guid.Empty);
        /// <summary>
        /// Points at the sample-spec interface, not at a concrete class.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcSampleSpec);
    }
}
