/*
 * Reads and writes a list of dimensions as an XML file whose root element is
 * RoughnessReportedDimensions, with one Dimension element per entry. XmlSerialize overwrites the
 * file, and the empty prefix mapping keeps the serializer from adding its default xsi and xsd
 * namespace declarations. XmlDeserialize returns null when reading or parsing fails for any
 * reason.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace RougnnessEvaluation.Models
{
    [Serializable]
    [XmlRoot(ElementName = "RoughnessReportedDimensions")]
    public class ReportedDimensions
    {
        [XmlElement("Dimension")]

        public List<DimensionDefinition> Dimensions { get; set; } = new List<DimensionDefinition>();
        public ReportedDimensions()
        {
        }

        public void XmlSerialize(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(ReportedDimensions));
            using (StreamWriter writer = new StreamWriter(fileName))
            {
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                ns.Add("", "");
                serializer.Serialize(writer, this, ns);
            }
        }

        public static ReportedDimensions XmlDeserialize(string fileName)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(ReportedDimensions));
                object readResult = null;
                using (StreamReader reader = new StreamReader(fileName))
                {
                    readResult = serializer.Deserialize(reader);
                }
                return (ReportedDimensions)readResult;
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
