/*
 * Holds one datum of a dimension: its name, feature, alignment as an ID and as an object, and
 * orientation.
 */
using CalypsoConverter.Models.Features;
using CalypsoConverter.Models;

namespace CalypsoConverter.Models.Dimensions
{
    public class DimensionDatum
    {
        public string ID { get; set; }
        public Feature Feature { get; set; }
        public string AlignmentId { get; set; }
        public CoordinateSystem Alignment { get; set; }
        public Orientation Orientation { get; set; }
    }
}
