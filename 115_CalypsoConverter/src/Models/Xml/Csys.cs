/*
 * Maps a coordinate-system definition from XML onto plain objects for XmlSerializer. Csys holds
 * its name attribute, origin and rotation feature references, nominal values, an ordered list of
 * Transformation steps and an optional BestFit block, whose BestFitElements list each element with
 * x/y/z parameters. Apart from the int attributes, every value is kept as text, so nothing here
 * parses or checks numbers. Pattern reuses Transformation for its alignment steps.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    public class Csys
    {
        [XmlAttribute("name")]
        public string name { get; set; }
        /// <summary>
        /// Properties without an attribute map to a child element with exactly the same
        /// case-sensitive name, such as &lt;recall_csy&gt;. An absent element leaves the property
        /// null.
        /// </summary>
        public string recall_csy { get; set; }
        public string csystype { get; set; }
        public string spatial_rotation_feature { get; set; }
        public string spatial_axis { get; set; }
        public string planar_rotation_feature { get; set; }
        public string planar_axis { get; set; }
        public string x_origin_feature { get; set; }
        public string y_origin_feature { get; set; }
        public string z_origin_feature { get; set; }
        public string cstype { get; set; }
        public string x_nominal { get; set; }
        public string y_nominal { get; set; }
        public string z_nominal { get; set; }
        public string vx_nominal { get; set; }
        public string vy_nominal { get; set; }
        public string vz_nominal { get; set; }
        /// <summary>
        /// Each &lt;transformation&gt; sits directly under &lt;csys&gt; with no wrapper. List order
        /// follows the document, not the step attribute.
        /// </summary>
        [XmlElement(ElementName = "transformation")]
        public List<Transformation> Transformations { get; set; }
        /// <summary>
        /// Despite the plural name, a single &lt;best_fit&gt; element is read into one object.
        /// </summary>
        [XmlElement(ElementName = "best_fit")]
        public BestFit BestFits { get; set; }
    }

    public class BestFit
    {
        [XmlElement(ElementName = "BestFitElements")]
        public BestFitElements BestFitElements { get; set; }
        [XmlElement(ElementName = "evaluationtype")]
        public string EvaluationType { get; set; }
        [XmlElement(ElementName = "loop_start")]
        public string LoopStart { get; set; }
        [XmlElement(ElementName = "loop_end")]
        public string LoopEnd { get; set; }
        [XmlElement(ElementName = "loop_step")]
        public string LoopStep { get; set; }
        [XmlElement(ElementName = "loop_breakcondition")]
        public string LoopBreakCondition { get; set; }
    }

    public class BestFitElements
    {
        /// <summary>
        /// The count attribute is read separately from the list, and nothing here checks it against
        /// Elements.Count. A missing attribute gives 0.
        /// </summary>
        [XmlAttribute("numberOfBestFitElements")]
        public int NumberOfBestFitElements { get; set; }
        [XmlElement(ElementName = "BestFitElement")]
        public List<BestFitElement> Elements { get; set; }
    }

    public class BestFitElement
    {
        [XmlElement(ElementName = "name")]
        public string Name { get; set; }
        [XmlElement(ElementName = "xPar")]
        public string XPar { get; set; }
        [XmlElement(ElementName = "yPar")]
        public string YPar { get; set; }
        [XmlElement(ElementName = "zPar")]
        public string ZPar { get; set; }
    }

    public class Transformation
    {
        /// <summary>
        /// Because the property is an int, a non-integer step attribute makes deserialization fail.
        /// </summary>
        [XmlAttribute("step")]
        public int StepIndex { get; set; }
        [XmlElement("type")]
        public string Type { get; set; }
        [XmlElement("about_axis")]
        public string RotateAboutAxis { get; set; }
        [XmlElement("rotation_angle")]
        public string RotationAngle { get; set; }
        [XmlElement("x")]
        public string RotationX { get; set; }
        [XmlElement("y")]
        public string RotationY { get; set; }
        [XmlElement("z")]
        public string RotationZ { get; set; }
        [XmlElement("x_offset")]
        public string XOffset { get; set; }
        [XmlElement("y_offset")]
        public string YOffset { get; set; }
        [XmlElement("z_offset")]
        public string ZOffset { get; set; }
        [XmlElement(ElementName = "X_plus")]
        public string RotateXPlusDistance { get; set; }
        /// <summary>
        /// With no attribute, this maps to a &lt;feature&gt; element; distance below works the same
        /// way.
        /// </summary>
        public string feature { get; set; }
        [XmlElement("axis")]
        public string RotateToAxis { get; set; }
        public string distance { get; set; }
    }
}
