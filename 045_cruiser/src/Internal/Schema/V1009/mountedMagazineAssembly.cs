/*
 * Entity wrapping one magazine assembly ref, with equality and hashing based on that ref alone.
 */
using System;
using Newtonsoft.Json;
using cruiser.generated;
using cruiser.lanrefen.prd.v1_0_0;

namespace Internal.Schema.V1009
{

    public class MountedMagazineAssembly : SdcBusinessEntity, IEquatable<MountedMagazineAssembly>
    {
        public MountedMagazineAssembly()
        {
            // Defaults to the Empty ref rather than null.
            MagazineAssemblyRef = MagazineAssemblyRef.Empty;
        }

        public MountedMagazineAssembly(MagazineAssemblyRef magazineAssemblyRef)
        {
            MagazineAssemblyRef = magazineAssemblyRef;
        }

        public MountedMagazineAssembly(MountedMagazineAssembly other)
        : base(other)
        {
            MagazineAssemblyRef = other.MagazineAssemblyRef;
        }

        [JsonIgnore]
        public MagazineAssemblyRef MagazineAssemblyRef { get; set; }

        public override object Clone() => new MountedMagazineAssembly(this);

        public bool Equals(MountedMagazineAssembly? other)
        {
            if (other == null)
            {
                return false;
            }

            // object.Equals handles a null ref on either side before calling the ref's own Equals.
            return object.Equals(MagazineAssemblyRef, other.MagazineAssemblyRef);
        }

        public override int GetHashCode()
        {
            return MagazineAssemblyRef != null ? MagazineAssemblyRef.GetHashCode() : 0;
        }

        /// <summary>
        /// SdcTypeConverter writes this as "$type"; having no colon, it resolves back to namespace
        /// Internal.Schema.V1009 and name MountedMagazineAssembly.
        /// </summary>
        protected override string SdcJsonType => "Internal.Schema.V1009.MountedMagazineAssembly";

    }

}
