/*
 * Entity wrapping one qualification gauge assembly ref; two instances are equal when their refs
 * are equal, and hashing uses the same ref.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.prd.v1_0_0;

namespace Internal.Schema.V1009
{

    public class MountedQualificationGaugeAssembly : SdcBusinessEntity, IEquatable<MountedQualificationGaugeAssembly>
    {
        public MountedQualificationGaugeAssembly()
        {
            // Starts from the Empty ref, not null.
            QualificationGaugeAssemblyRef = QualificationGaugeAssemblyRef.Empty;
        }

        public MountedQualificationGaugeAssembly(QualificationGaugeAssemblyRef qualificationGaugeAssemblyRef)
        {
            QualificationGaugeAssemblyRef = qualificationGaugeAssemblyRef;
        }

        public MountedQualificationGaugeAssembly(MountedQualificationGaugeAssembly other)
        : base(other)
        {
            QualificationGaugeAssemblyRef = other.QualificationGaugeAssemblyRef;
        }

        [JsonIgnore]
        public QualificationGaugeAssemblyRef QualificationGaugeAssemblyRef { get; set; }

        public override object Clone() => new MountedQualificationGaugeAssembly(this);

        /// <summary>
        /// SdcTypeConverter writes this as "$type", and the dotted form resolves to this class in
        /// the executing assembly.
        /// </summary>
        protected override string SdcJsonType => "Internal.Schema.V1009.MountedQualificationGaugeAssembly";

        public bool Equals(MountedQualificationGaugeAssembly? other)
        {
            if (other == null)
            {
                return false;
            }
            if (ReferenceEquals(this, other))
            {
                return true;
            }

            // object.Equals tolerates a null ref on either side.
            return object.Equals(QualificationGaugeAssemblyRef, other.QualificationGaugeAssemblyRef);
        }

        public override bool Equals(object? obj)
        {
            if (obj == null)
            {
                return false;
            }
            if (ReferenceEquals(this, obj))
            {
                return true;
            }
            // An exact runtime type match is required, so an instance of a derived type never
            // equals a base instance through this overload.
            if (obj.GetType() != GetType())
            {
                return false;
            }
            return Equals((MountedQualificationGaugeAssembly)obj);
        }

        public override int GetHashCode()
        {
            // A null ref hashes to 0, which matches Equals treating two null refs as equal.
            return QualificationGaugeAssemblyRef != null ? QualificationGaugeAssemblyRef.GetHashCode() : 0;
        }
    }

}
