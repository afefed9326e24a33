/*
 * Models scan paths read from XML. DefinedPaths wraps the <defined_path> entries of a strategy,
 * and each DefinedPath gives its type, stylus settings, speed, point density, recalls and optional
 * Points. Each Path inside Points carries its geometry as attributes plus its hit points. Unlike
 * most model classes, some values here are doubles, so they are parsed while reading.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    /// <summary>
    /// The name Path clashes with System.IO.Path, so any file that imports both namespaces must
    /// qualify it.
    /// </summary>
    public class Path
    {
        [XmlAttribute("numberOfPoints")]
        public int numberOfPoints { get; set; }
        [XmlAttribute("type")]
        public string type { get; set; }
        [XmlAttribute("referencesystem")]
        public string referenceSystem { get; set; }
        [XmlAttribute("center")]
        public string center { get; set; }
        /// <summary>
        /// Double attributes are parsed in XML format, independent of culture, so 12.5 works but
        /// 12,5 makes deserialization fail. A missing attribute stays 0.
        /// </summary>
        [XmlAttribute("diameter")]
        public double diameter { get; set; }
        [XmlAttribute("start_angle")]
        public double startAngle { get; set; }
        [XmlAttribute("angle_range")]
        public double angleRange { get; set; }

        // This points is for the path (template <Scan_Path_Circle>)
        [XmlElement(ElementName = "hitpoint")]
        public List<string> points { get; set; }
    }

    public class DefinedPaths
    {
        [XmlAttribute("numberOfPaths")]
        public int numberOfPaths { get; set; }

        [XmlElement(ElementName = "defined_path")]
        public List<DefinedPath> definedPaths { get; set; }
    }

    public class DefinedPath
    {
        [XmlElement("type")]
        //Scan_Path_Line Scan_Path_Circle
        public string type { get; set; }

        [XmlElement("stylus_system")]
        public string stylus_system { get; set; }

        [XmlElement("stylusnumber")]
        public string stylusnumber { get; set; }

        [XmlElement("stylusname")]
        public string stylusname { get; set; }

        [XmlElement("stylusvector")]
        public string stylusvector { get; set; }

        [XmlElement("stylusinfo")]
        public string stylusinfo { get; set; }

        [XmlElement("stylus_caa_angle")]
        public string stylus_caa_angle { get; set; }

        [XmlElement("probingstrategy")]
        public string probingstrategy { get; set; }

        /// <summary>
        /// Parsed as a double, like the Path attributes. An absent &lt;speed&gt; element leaves 0,
        /// not null.
        /// </summary>
        [XmlElement("speed")]
        public double speed { get; set; }

        [XmlElement("point_density_per_mm")]
        public double point_density_per_mm { get; set; }

        [XmlElement("recalls")]
        //As for the recalls, are the normal RecallU with the template <Recalls>
        public Recalls recalls { get; set; }

        // This points will be used for Scan_Path_Line_Discrete
        [XmlElement("points")]
        public Points points { get; set; }

        /// <summary>
        /// These three stay strings, unlike speed and point density, and are not parsed here.
        /// </summary>
        [XmlElement("startangle")]
        public string startangle { get; set; }

        [XmlElement("anglerange")]
        public string anglerange { get; set; }

        [XmlElement("levelheight")]
        public string levelheight { get; set; }
    }
}
