/*
 * Typed reference to a positioner, with the same shape as the other reference structs. The
 * "POSITIONERBASE:guid" text is its only state, and each constructor sets it. Unlike the struct
 * for a concrete positioner, its TypeReferredTo points at the ISdcPositionerBase interface.
 */
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPositionerBase__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPositionerBase__Ref : ISdc__Ref
    {
        public const string Knuckle = "POSITIONERBASE";
        
        public static explicit operator SdcPositionerBase__Ref(Sdc__Ref source) { return new SdcPositionerBase__Ref(source.AsString); }
        public static implicit operator Sdc__Ref(SdcPositionerBase__Ref source) { return new Sdc__Ref(source.AsString); }

        /// <summary>
        /// Only a missing colon triggers the prefix. Text that has a colon is kept whole, so
        /// "SEQUENCEPOSITIONER:g" keeps that prefix here and ToString returns it unchanged.
        /// </summary>
        public SdcPositionerBase__Ref(string value) { AsString = value.Contains(":") ? value : ("POSITIONERBASE" + ":" + value); }
        public SdcPositionerBase__Ref(Guid source) { AsString = "POSITIONERBASE" + ":" + source.ToString(); }
        public SdcPositionerBase__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }
        
        [JsonIgnore]
        public Guid AsGuid { get => Guid.Parse(GuidString); }

        public string GuidString { get => AsString.Split(':').Last(); }

        public override string ToString() { return AsString; }

        public static bool operator ==(SdcPositionerBase__Ref lhs, SdcPositionerBase__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator !=(SdcPositionerBase__Ref lhs, SdcPositionerBase__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcPositionerBase__Ref other) => (GuidString == other.GuidString);
        public override bool Equals(object obj) => (obj is SdcPositionerBase__Ref Sdc__Ref) ? Equals(Sdc__Ref) : false;
        /// <summary>
        /// The hash reads the same GUID segment as Equals, so equal refs hash alike and work
        /// consistently as dictionary or set keys.
        /// </summary>
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcPositionerBase__Ref Empty = new SdcPositionerBase__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(ISdcPositionerBase);
    }
}
