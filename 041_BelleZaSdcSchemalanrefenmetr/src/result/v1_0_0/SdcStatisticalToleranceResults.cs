/*
 * Holds statistical tolerance output as lists of zone points, zone deviation vectors and zone
 * deviations, under a required numeric id. Clone copies each list for the new instance.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using JsonSubTypes;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	[JsonObject]

	public class SdcStatisticalToleranceResults : ISdcStatisticalToleranceResults, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:StatisticalToleranceResults-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "StatisticalToleranceResults";
		
		/// <summary>
		/// Null lists are left out of the written JSON. A missing key keeps the empty list from the
		/// initializer.
		/// </summary>
		[JsonProperty("zonePoints", NullValueHandling = NullValueHandling.Ignore)]
		
		public List<ISdcVector3> ZonePoints { set; get; } = new List<ISdcVector3>();
		
		[JsonProperty("zoneDeviationVectors", NullValueHandling = NullValueHandling.Ignore)]
		
		public List<ISdcVector3> ZoneDeviationVectors { set; get; } = new List<ISdcVector3>();
		
		[JsonProperty("zoneDeviations", NullValueHandling = NullValueHandling.Ignore)]
		
		public List<double> ZoneDeviations { set; get; } = new List<double>();
		
		public SdcStatisticalToleranceResults() { }

		/// <summary>
		/// ToList gives new lists. The doubles are copied by value, but the vector objects are
		/// shared with the original. A null list makes ToList throw.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcStatisticalToleranceResults
			{
				Id = Id,
				ZonePoints = ZonePoints.ToList(),
				ZoneDeviationVectors = ZoneDeviationVectors.ToList(),
				ZoneDeviations = ZoneDeviations.ToList()
				
			};
		}
        [JsonProperty("id", Required = Required.Always)]
		
		public ulong Id { set; get; }
		
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
