/*
 * Maps the XML input with XmlSerializer, starting at the root element "convertZCal". Properties
 * without attributes map to child elements named after the property. StylusSysList carries
 * XmlElement, so each stylus_system element is a direct child of stylus_systems with no extra
 * wrapper. Every value stays a raw string here.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace CalypsoConverter.Models.Xml
{
    [Serializable()]
    [XmlRoot("convertZCal")]
    public class Conv_AFM
    {
        public Part part { get; set; }

        public GlobalParameters globalparameters { get; set; }

        public Csys_data csys_data { get; set; }

        public Me_data me_data { get; set; }

        public Pmi_data pmi_data { get; set; }
    }

    public class Part
    {
        [XmlAttribute("name")]
        public string name { get; set; }

        [XmlAttribute("index")]
        public string index { get; set; }

        [XmlAttribute("date")]
        public string date { get; set; }

        [XmlAttribute("AfM_schema")]
        public string AfM_schema { get; set; }
    }

    public class GlobalParameters
    {
        [XmlElement("unit")]
        public string unit { get; set; }

        public Stylus_systems stylus_systems { get; set; }
    }

    public class Stylus_systems
    {
        [XmlElement(ElementName = "stylus_system")]
        public List<StylusSys> StylusSysList { get; set; }
    }

    public class StylusSys
    {
        [XmlAttribute("name")]
        public string name { get; set; }
        [XmlElement("type")]
        public string type { get; set; }
        
        [XmlElement("rotation_head")]
        public string rotation_head { get; set; }

        [XmlElement("caa")]
        public string caa { get; set; }
    }
}
