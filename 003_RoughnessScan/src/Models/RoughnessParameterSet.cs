/*
 * Pairs a parameter system with its list of roughness settings; the parameterless constructor
 * leaves that list null.
 */
using System.Collections.Generic;

namespace RoughnessScan.Models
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
