/*
 * Describes one dimension or tolerance entry read from XML. Pmi holds its kind and type fields,
 * the me and me2 strings, nominal value and tolerance fields, three Datum slots, optional
 * bore-pattern settings and an optional PmiLoop. All values, numbers included, are strings, so
 * these classes do no parsing or range checks.
 */
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    /// <summary>
    /// The same class fills the primary, secondary and tertiary slots. What gets matched is the
    /// element name of the slot, not the name of the class.
    /// </summary>
    public class Datum
    {
        [XmlElement(ElementName = "feature")]
        public string Feature { get; set; }

        [XmlElement(ElementName = "alignment")]
        public string Alignment { get; set; }

        [XmlElement(ElementName = "primary_datum_direction")]
        public string PrimaryDatumDirection { get; set; }

        [XmlElement(ElementName = "primary_info")]
        public string PrimaryFeatureInfo { get; set; }

        [XmlElement(ElementName = "secondary_info")]
        public string SecondaryFeatureInfo { get; set; }

        [XmlElement(ElementName = "tertiary_info")]
        public string TertiaryFeatureInfo { get; set; }
    }

    /// <summary>
    /// Properties here map to elements of the same name. features is a single string, not a list,
    /// so any multiple entries are kept exactly as written.
    /// </summary>
    public class BorePatternData
    {
        public string evaluationmethod { get; set; }

        public string rotation { get; set; }

        public string translation_x { get; set; }

        public string translation_y { get; set; }

        public string features { get; set; }

        public string feature_info { get; set; }
    }

    /// <summary>
    /// Start, end, step and bracket are read as text; nothing here converts or orders them.
    /// </summary>
    public class PmiLoop
    {
        public string start { get; set; }

        public string end { get; set; }

        public string step { get; set; }

        public string bracket { get; set; }
    }


    public class Pmi
    {
        [XmlAttribute("uid")]
        public string uid { get; set; }
        public string fdtkind { get; set; }

        public string dimensiontype { get; set; }
        public string tolerance_zone_shape { get; set; }
        public string tolerance_zone_plane { get; set; }
        public string zone_orientation { get; set; }
        public string me { get; set; }
        public string me2 { get; set; }
        /// <summary>
        /// Each datum slot reads its own element. A missing slot is left null, so its fields can
        /// only be read after a null check.
        /// </summary>
        public Datum primary_datum { get; set; }
        public Datum secondary_datum { get; set; }
        public Datum tertiary_datum { get; set; }
        public string value { get; set; }
        public string uppertol { get; set; }
        public string lowertol { get; set; }
        public string upper_specification_limit { get; set; }
        public string lower_specification_limit { get; set; }
        /// <summary>
        /// The three partial-length elements are kept side by side, and nothing here relates them.
        /// </summary>
        public string partial_length { get; set; }
        public string partial_length1 { get; set; }
        public string partial_length2 { get; set; }
        public string nominal_angle { get; set; }
        public string feature_info { get; set; }
        public string feature_info_specification { get; set; }
        public string tolerancezone { get; set; }
        public string ref_length { get; set; }
        public BorePatternData bore_pattern_data { get; set; }
        public string actual { get; set; }
        public string dialog { get; set; }
        public string formula { get; set; }
        public string tolerance { get; set; }
        public string standard { get; set; }
        public string unequalvalue { get; set; }
        public string secondaryaxis { get; set; }
        public string spaceaxis { get; set; }
        public string me_between { get; set; }
        public string me2_between { get; set; }
        public string result_mode { get; set; }
        public PmiLoop loop { get; set; }
        public string csys_me { get; set; }
    }
}
