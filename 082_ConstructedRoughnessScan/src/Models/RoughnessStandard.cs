/*
 * A named roughness standard holding one parameter set for the metric system and one for the
 * English system, written to and read from an XML file with XmlSerializer.
 */
using System;
using System.Xml.Serialization;
using System.IO;

namespace ConstructedRoughnessScan.Models
{
    [Serializable]
    [XmlRoot(ElementName = "RoughnessStandard")]
    public class RoughnessStandard
    {
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("ParameterSetInMetricSystem")]
        public RoughnessParameterSet ParameterSetInMetricSystem { get; set; }
        [XmlElement("ParameterSetInEnglishSystem")]
        public RoughnessParameterSet ParameterSetInEnglishSystem { get; set; }

        /// <summary>
        /// Parameterless form used by XmlSerializer; a loaded file replaces this default name when
        /// it carries one.
        /// </summary>
        public RoughnessStandard()
        {
            Name = "ISO 4288";
        }

        public RoughnessStandard(string name)
        {
            Name = name;
        }

        public void XmlSerialize(string fileName)
        {
            XmlSerializer xs = new XmlSerializer(typeof(RoughnessStandard));
            StreamWriter writer = new StreamWriter(fileName);
            XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
            // An empty prefix and namespace keep the xsi and xsd declarations off the root
            // element.
            ns.Add("", "");
            xs.Serialize(writer, this, ns);
            writer.Flush();
            writer.Close();
        }

        public static RoughnessStandard XmlDeserialize(string fileName)
        {
            try
            {
                XmlSerializer xs = new XmlSerializer(typeof(RoughnessStandard));
                StreamReader reader = new StreamReader(fileName);
                var loadedData = xs.Deserialize(reader);
                reader.Dispose();
                reader.Close();
                return (RoughnessStandard)loadedData;
            }
            catch (Exception)
            {
                // Any failure, such as a missing file or malformed XML, returns a new standard
                // named "ISO 4288" with both parameter sets null instead of raising an exception.
                return new RoughnessStandard();
            }
        }
    }
}
