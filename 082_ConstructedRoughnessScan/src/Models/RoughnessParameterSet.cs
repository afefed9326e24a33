/*
 * Pairs a roughness unit system with its list of settings; the parameterless constructor serves
 * XML deserialization, and neither constructor creates the list, so it stays null until assigned.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace ConstructedRoughnessScan.Models
{
    public class RoughnessParameterSet
    {
        public RoughnessParameterSystemEnum RoughnessSystem { get; set; }
        public List<RoughnessSetting> RoughnessSettings { get; set; }

        public RoughnessParameterSet()
        {
        }

        public RoughnessParameterSet(RoughnessParameterSystemEnum system)
        {
            RoughnessSystem = system;
        }
    }
}
