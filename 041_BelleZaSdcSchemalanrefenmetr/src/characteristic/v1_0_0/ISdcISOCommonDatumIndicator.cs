using Newtonsoft.Json;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// This interface represents a common datum indicator which represents a common datum is a feature control frame.<br/>
    /// Where a common datum is a feature control frame containing a dash separated list of datums:
    /// <code>
    /// e.g. A-B
    /// </code> 
    /// This class represents this dash separation of datum indicators by having a list of child datum indicators,
    /// where each child controls the individual orientation and location of their datum feature relative to another common datum.<br/>
    /// So in the example above datum indicator A has a child indicator for the next indicator2 which is representing memeber B.<br/>
    /// Since indicator A has child node indicator2, indicator2's enclosing class,  ISdcISOCommonDatumIndicator, will also be the containing class for indicator1.
    /// However indicator1' ISdcISOCommonDatumIndicator::Indicators member will not have any ISdcISOBaseDatumIndicator nodes and can safely be ignored.
    /// </summary>
    [JsonObject]
    public interface ISdcISOCommonDatumIndicator : ISdcISOBaseDatumIndicator
    {
        /// <summary>
        /// Child indicators for the dash-separated members; null is omitted and the list must be
        /// supplied by the implementation.
        /// </summary>
        [JsonProperty("datumIndicators", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcISOBaseDatumIndicator> DatumIndicators { get; }
    }
}
