/*
 * Holds one part record and a list of characteristic records and round-trips them through
 * XmlSerializer under the root element QDASRuntimeData. Writing omits the default xsi and xsd
 * namespace declarations; reading returns an empty instance instead of throwing when the file is
 * missing or malformed.
 */
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// Used as XML output of part and characteristic data
    /// for runtime programs.
    /// </summary>
    [System.Serializable]
    [XmlRoot(ElementName ="QDASRuntimeData")]
    public class QdasRuntimeData
    {
        [XmlElement(ElementName = "Part")]
        public QdasRuntimePartData Part { get; set; }

        [XmlArray (ElementName = "Characteristics")]
        [XmlArrayItem (ElementName = "Characteristic")]
        public List<QdasRuntimeCharacteristicData> Characteristics { get; }

        /// <summary>
        /// XmlSerializer calls this parameterless constructor, so Part and Characteristics are
        /// non-null on both new and deserialized objects, and the get-only list is filled through
        /// its getter.
        /// </summary>
        public QdasRuntimeData()
        {
            this.Part = new QdasRuntimePartData();
            this.Characteristics = new List<QdasRuntimeCharacteristicData>();
        }

        public void XmlSerializeRuntimeQdasData(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(QdasRuntimeData));
            StreamWriter file = new StreamWriter(fileName);

            // remove namespaces from startup
            XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
            // Mapping the empty prefix to the empty namespace stops the serializer from adding
            // xmlns:xsi and xmlns:xsd to the root element.
            ns.Add("", "");

            serializer.Serialize(file, this, ns);
            file.Flush();
            file.Close();
        }

        public static QdasRuntimeData XmlDeserializeRuntimeQdasData(string fileName)
        {
            try
            {
                XmlSerializer xmlDeserializer = new XmlSerializer(typeof(QdasRuntimeData));
                StreamReader file = new StreamReader(fileName);
                object obj = (object)xmlDeserializer.Deserialize(file);
                file.Dispose();
                file.Close();

                return (QdasRuntimeData)obj;
            }
            catch (System.Exception)
            {
                // Any failure, including a missing file, yields a default object, so callers
                // cannot tell a bad file from an empty one.
                return new QdasRuntimeData();
            }
        }
    }
}
