/*
 * Holds a surface's diffuse and specular factors as protobuf fields 1 and 2, with static factories
 * for preset materials.
 */
using System;
using ProtoBuf;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable]
    [ProtoContract]
    public class Material
    {
        [ProtoMember(1)]
        public double Diffuse { get; set; }

        [ProtoMember(2)]
        public double Specular { get; set; }

        public static  Material CreateNormalMaterial()
        {
            // Diffuse 0.5 and specular 0.1, set through the two-argument constructor.
            return new Material(0.5, 0.1);
        }

        public static Material CreateShinyMaterial()
        {
            return new Material(0.5, 0.1);
        }

        public static Material CreateCastMaterial()
        {
            return new Material(0.5, 0.1);
        }

        public Material()
        {
        }

        /// <summary>
        /// No range check; the values are stored exactly as passed.
        /// </summary>
        public Material(double diffuse, double specular)
        {
            Diffuse = diffuse;
            Specular = specular;
        }
    }
}
