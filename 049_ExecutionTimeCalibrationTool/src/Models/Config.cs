/*
 * Saves and loads the settings object, a single theme string, as an XML file with a config root
 * and a theme child.
 */
using System;
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace ExecutionTimeCalibrationTool.Models
{
    [Serializable]
    public class config
    {
        public string theme { get; set; }
        public void XmlSerialize(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(config));
            StreamWriter writer = new StreamWriter(fileName);
            try
            {
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                // Mapping the empty prefix to the empty namespace keeps XmlSerializer from adding
                // xsi and xsd declarations to the root.
                ns.Add("", "");
                serializer.Serialize(writer, this, ns);
            }
            catch (Exception) { }
            // Serialization errors are swallowed and the writer is still flushed and closed.
            // Errors from opening the file occur before the try and reach the caller.
            writer.Flush();
            writer.Close();
        }

        public static config XmlDeserialize(string fileName)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(typeof(config));
                StreamReader reader = new StreamReader(fileName);
                XmlReaderSettings settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null };
                object result = serializer.Deserialize(XmlReader.Create(reader, settings));
                reader.Dispose();
                reader.Close();
                return (config)result;
            }
            catch (Exception)
            {
                // A missing, unreadable or malformed file yields a default config whose theme is
                // null.
                return new config();
            }
        }
    }
}
