/*
 * Describes a measurement element as read from XML. Me carries a uid attribute, a Template with
 * feature and creation method, a Geo with nominal coordinates, vectors and size values, and a
 * Strategy describing how the element is measured. Strategy pulls in the point lists, defined scan
 * paths, linked features and dimensions, recall lists, and an optional Pattern whose alignment
 * steps reuse Transformation. Within these classes every value is a string except numberOfRecalls,
 * which is an int.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    public class Me
    {
        [XmlAttribute("uid")]
        public string uid { get; set; }
        /// <summary>
        /// Element names come from property names here, so the child is &lt;template&gt;. The
        /// geometry property reads a &lt;geometry&gt; element into Geo.
        /// </summary>
        public Template template { get; set; }
        public Geo geometry { get; set; }
        /// <summary>
        /// This is separate from Geo.coordinatetype: this one reads a &lt;coordinatetype&gt;
        /// directly under &lt;me&gt;, while the other sits inside &lt;geometry&gt;.
        /// </summary>
        public string coordinatetype { get; set; }
        public Strategy strategy { get; set; }
    }

    public class Template
    {
        public string feature { get; set; }
        public string creationmethod { get; set; }
    }


    public class ActualsFormula
    {
        public string x_coordinate_formula { get; set; }
        public string y_coordinate_formula { get; set; }
        public string z_coordinate_formula { get; set; }
    }


    public class Geo
    {
        /// <summary>
        /// Each coordinate has a value element and a parallel _formula element. Both are kept, and
        /// neither takes precedence here.
        /// </summary>
        public string recall_csy { get; set; }
        public string coordinatetype { get; set; }
        public string x_coordinate { get; set; }
        public string y_coordinate { get; set; }
        public string z_coordinate { get; set; }
        public string x_coordinate_formula { get; set; }
        public string y_coordinate_formula { get; set; }
        public string z_coordinate_formula { get; set; }
        /// <summary>
        /// Reads an &lt;actuals&gt; element holding its own three coordinate formulas, distinct
        /// from the formula fields above.
        /// </summary>
        public ActualsFormula actuals { get; set; }
        public string x_vector { get; set; }
        public string y_vector { get; set; }
        public string z_vector { get; set; }
        public string vector_formula { get; set; }
        public string diameter { get; set; }
        public string diameter_formula { get; set; }
        public string length { get; set; }
        public string length1 { get; set; }
        public string width { get; set; }
        public string io { get; set; }
        public string coneangle { get; set; }
        public string majordiameter { get; set; }
        public string minordiameter { get; set; }
    }

    public class Recalls
    {
        /// <summary>
        /// Read independently of the two lists below and never compared with them. A missing
        /// attribute yields 0.
        /// </summary>
        [XmlAttribute("numberOfRecalls")]
        public int numberOfRecalls { get; set; }
        /// <summary>
        /// Both lists are flattened: repeated &lt;recall&gt; and &lt;recallpoints&gt; children
        /// appear directly under the parent element and keep document order.
        /// </summary>
        [XmlElement(ElementName = "recall")]
        public List<string> recalls { get; set; }
        [XmlElement(ElementName = "recallpoints")]
        public List<string> RecallPoints { get; set; }
    }


    public class Loop
    {
        public string distance { get; set; }
        public string pattern_direction { get; set; }
        public string count { get; set; }
    }

    public class Center
    {
        public string x { get; set; }
        public string y { get; set; }
        public string z { get; set; }
        public string vx { get; set; }
        public string vy { get; set; }
        public string vz { get; set; }
    }

    public class Pattern
    {
        [XmlAttribute("name")]
        public string name { get; set; }
        public string patterntype { get; set; }
        public string count { get; set; }
        public string exclude_indexes { get; set; }
        public Center center { get; set; }
        public string rottype { get; set; }
        public string rotation_angle { get; set; }
        public string alignment { get; set; }
        public string space_axis { get; set; }
        public string id_names { get; set; }
        /// <summary>
        /// Two Loop instances are read from &lt;loop_outer&gt; and &lt;loop_inner&gt;. Either may
        /// be absent, in which case it stays null.
        /// </summary>
        public Loop loop_outer { get; set; }
        public Loop loop_inner { get; set; }
        /// <summary>
        /// Repeated &lt;alignment_transformation&gt; elements use the same Transformation shape as
        /// coordinate-system steps.
        /// </summary>
        [XmlElement(ElementName = "alignment_transformation")]
        public List<Transformation> AlignmentTransformations { get; set; }
    }

    public class Strategy
    {
        public string type { get; set; }
        public Recalls recalls { get; set; }
        public string shell { get; set; }
        /// <summary>
        /// The &lt;result&gt; element is exposed under a more specific property name. The five
        /// renamed properties that follow map &lt;result_type&gt;, &lt;at_element&gt;,
        /// &lt;at_l&gt;, &lt;at_d&gt; and &lt;referenced_to&gt; in the same way.
        /// </summary>
        [XmlElement(ElementName = "result")]
        public string intersectionResult { get; set; }
        public string evaluationmethod { get; set; }
        [XmlElement(ElementName = "result_type")]
        public string coneAdditionResultType { get; set; }
        [XmlElement(ElementName = "at_element")]
        public string coneAdditionResultAtElement { get; set; }
        [XmlElement(ElementName = "at_l")]
        public string coneAdditionResultAtL { get; set; }
        [XmlElement(ElementName = "at_d")]
        public string coneAdditionResultAtD { get; set; }
        [XmlElement(ElementName = "referenced_to")]
        public string coneAdditionResultReferencedTo { get; set; }
        public string clearencedistance { get; set; }
        public string levels { get; set; }
        public string hitsperlevel { get; set; }
        public string levelheight { get; set; }
        public string measuringheight { get; set; }
        public string startangle { get; set; }
        public string anglerange { get; set; }
        public string number_of_points { get; set; }
        public string numberofrotations { get; set; }
        public string hitsperrotation { get; set; }
        public string pitch { get; set; }
        public string direction_of_rotation { get; set; }
        public string startlevel { get; set; }
        public string probingstrategy { get; set; }
        public string speed { get; set; }
        public string stylus_system { get; set; }
        public string stylusname { get; set; }
        public string stylusvector { get; set; }
        public string stylusinfo { get; set; }
        public string stylus_caa_angle { get; set; }
        public string corneroffset_a1 { get; set; }
        public string corneroffset_a2 { get; set; }
        public string corneroffset_b1 { get; set; }
        public string corneroffset_b2 { get; set; }
        public string corneroffset_c1 { get; set; }
        public string corneroffset_c2 { get; set; }
        public string corneroffset_d1 { get; set; }
        public string corneroffset_d2 { get; set; }
        public string number_of_points_semicircles { get; set; }
        /// <summary>
        /// Reads a &lt;points&gt; element into Points, which carries hit points and paths along
        /// with their count and reference system.
        /// </summary>
        public Points points { get; set; }
        /// <summary>
        /// Reads &lt;defined_paths&gt;, the container of DefinedPath entries declared with the scan
        /// path classes.
        /// </summary>
        [XmlElement(ElementName = "defined_paths")]
        public DefinedPaths scanPaths { get; set; }
        public LinkElements link_elements { get; set; }
        public Pattern pattern { get; set; }
    }
}
