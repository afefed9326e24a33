using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.metr.kinematiclibrary.v1_0_0
{
    /// <sdcDataType />
    /// <summary>
    /// Designates a JointPose
    /// </summary>
    /// <sdcAlias>JointPose</sdcAlias>
    /// <sdcBareTypeName>JointPose</sdcBareTypeName>
    [JsonObject]
    public class SdcJointPose : ISdcJointPose
    {
        /// <summary>
        /// The fully-qualified name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcStaticJsonType = "lanrefen.metr.kinematiclibrary:JointPose-1.0.0";
        /// <summary>
        /// The name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcBareTypeName = "JointPose";

        /// <summary>
        /// Name of the joint.
        /// </summary>
        /// <remarks>
        /// This name is used to identify the joint within the kinematic chain and to associate it with its corresponding transformations and constraints.
        /// </remarks>
        [JsonProperty("jointName")]
        [JsonRequired]
        public string JointName { get; set; } = "";

        /// <summary>
        /// A deep copy of this object
        /// </summary>
        /// <returns>a deep copy</returns>
        [ExcludeFromCodeCoverage]
        public virtual object Clone()
        {
            // Both fields are a string and a double, so this memberwise copy is already a full
            // deep copy.
            return new SdcJointPose
            {
                JointName = JointName,
                Angle = Angle
            };
        }

        /// <summary>
        /// Angle of the joint in radians
        /// </summary>
        /// <units units="rad">Represents the current orientation angle applied at this joint in radians. Positive values indicate counter-clockwise rotation by default (unless modified by joint properties like inverted_axis_orientation).</units>
        /// <remarks>
        /// This value defines the rotation of the joint along its associated axis. The angle is interpreted in radians and may be modified by joint properties such as inverted_axis_orientation, which reverses the direction of rotation even though the numeric value is positive.
        /// </remarks>
        [JsonProperty("angle")]
        [JsonRequired]
        public double Angle { get; set; }

        /// <summary>
        /// Instance accessor for the static type name.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }

    /// <summary>
    /// A serializable Mongo ObjectID-inspired type (i.e. opaque) relation that references <see cref="SdcJointPose"/> instances
    /// </summary>
    /// <sdcAlias>JointPose__Ref</sdcAlias>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcJointPose__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcJointPose__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix for references built from bare values, giving "JOINTPOSE:" plus the Guid.
        /// </summary>
        public const string Knuckle = "JOINTPOSE";

        public static explicit operator SdcJointPose__Ref(Sdc__Ref source)
        {
            return new SdcJointPose__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcJointPose__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// Values with a colon pass through unchanged; bare values get this type's prefix.
        /// </summary>
        public SdcJointPose__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}" + ':' + value;
        }

        public SdcJointPose__Ref(Guid source)
        {
            AsString = $"{Knuckle}" + ':' + source;
        }

        public SdcJointPose__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// The string representation of this reference. Should be properly formatted according to Knuckle-Prefixed_MongoID format OR can be the empty Guid.
        /// </summary>
        public string AsString { get; init; }

        /// <sdcIgnore />
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// The Guid portion of this reference. This will always be parseable to a Guid, either as the Guid itself, or the empty Guid (all zeroes)
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// An empty reference instance. Roughly equivalent as saying "this reference does not point at anything"
        /// </summary>
        public static SdcJointPose__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Equality ignores the prefix and compares only the text after the last colon.
        /// </summary>
        public static bool operator ==(SdcJointPose__Ref lhs, SdcJointPose__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcJointPose__Ref lhs, SdcJointPose__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcJointPose__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (!(obj is SdcJointPose__Ref)) return false;
            var other = (SdcJointPose__Ref)obj;
            return Equals(other);
        }

        /// <summary>
        /// Hash is taken from the same Guid text used by equality.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// The type of object to which this reference refers, if we have it loaded.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcJointPose);
    }
}
