/*
 * Wraps a string reference to a visualization as prefix colon id, for JSON values and
 * TypeConverter use. Bare ids get the VISUALIZATION prefix. Operators convert implicitly to the
 * workspace, business entity and general reference types, and explicitly back, by passing AsString
 * through. Equality, hashing and AsGuid read only the id after the last colon, so a converted
 * reference still compares equal to the same id under another prefix.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcVisualization__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcVisualization__Ref : ISdc__Ref
    {
        public const string Knuckle = "VISUALIZATION";
        public static readonly System.Type TypeReferredTo = typeof(SdcVisualization);
        /// <summary>
        /// Passes the workspace string through. Because it normally contains a colon, the string
        /// constructor keeps it unchanged, prefix included.
        /// </summary>
        public static explicit operator SdcVisualization__Ref (BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref source) { return new SdcVisualization__Ref (source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref (SdcVisualization__Ref source) { return new BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref (source.AsString); }
        public static explicit operator SdcVisualization__Ref (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) { return new SdcVisualization__Ref (source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref (SdcVisualization__Ref source) { return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref (source.AsString); }
        public static explicit operator SdcVisualization__Ref (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) { return new SdcVisualization__Ref (source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref (SdcVisualization__Ref source) { return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref (source.AsString); }
        public static explicit operator SdcVisualization__Ref (Sdc__Ref source) { return new SdcVisualization__Ref (source.AsString); }
        public static implicit operator Sdc__Ref (SdcVisualization__Ref source) { return new Sdc__Ref (source.AsString); }

        /// <summary>
        /// A value with a colon is kept whole, and otherwise the prefix is added. For example, "9f"
        /// becomes "VISUALIZATION:9f", and "WORKSPACE:9f" stays as given. The value must not be
        /// null.
        /// </summary>
        public SdcVisualization__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"VISUALIZATION:{value}";
        }

        public SdcVisualization__Ref(Guid source)
        {
            AsString = $"VISUALIZATION:{source.ToString()}";
        }

        /// <summary>
        /// Creates a new random id on each call, so new SdcVisualization__Ref() is distinct from
        /// Empty. default(SdcVisualization__Ref) skips this constructor and leaves AsString null.
        /// </summary>
        public SdcVisualization__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        /// <summary>
        /// Throws a FormatException when the id after the last colon is not a GUID.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Keeps the last colon-separated piece, so "A:B:c" gives "c", and a string with no colon
        /// is returned whole.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Equality ignores the prefix, so "VISUALIZATION:x" and "WORKSPACE:x" compare equal.
        /// </summary>
        public static bool operator ==(SdcVisualization__Ref lhs, SdcVisualization__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcVisualization__Ref lhs, SdcVisualization__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcVisualization__Ref other)
        {
            return GuidString == other.GuidString;
        }

        /// <summary>
        /// Returns false for any other type, including other reference structs with the same id.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is SdcVisualization__Ref)
            {
                var other = (SdcVisualization__Ref)obj;
                return Equals(other);
            }
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        /// <summary>
        /// Holds the VISUALIZATION prefix with an id made from Guid.Empty. Unlike default, AsString
        /// is set here, so equality and GuidString do not throw.
        /// </summary>
        public static SdcVisualization__Ref Empty = new SdcVisualization__Ref(Guid.Empty);
    }
}
