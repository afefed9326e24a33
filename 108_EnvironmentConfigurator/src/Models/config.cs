/*
 * Stores a single theme string and saves or loads it as XML with XmlSerializer. By default the
 * root element is named config and the property element theme. Saving swallows serialization
 * errors. Creating the writer happens outside the try, though, so a bad path throws. Loading
 * returns a fresh config with a null theme on any failure, so callers always receive an object.
 */
using System.IO;
using System.Xml.Serialization;
using System;

namespace EnvironmentConfigurator.Models
{
    [Serializable]
    public class config
    {
        public string theme { get; set; }
        public void XmlSerialize(string fileName)
        {
            var xmlSerializer = new XmlSerializer(typeof(config));
            // StreamWriter creates or truncates the file at once, so if serialization then fails,
            // the file may be left empty or partly written.
            var textWriter = new StreamWriter(fileName);
            try
            {
                var XmlSer = new XmlSerializerNamespaces();
                // Mapping the empty prefix to the empty namespace keeps the default xsi and xsd
                // namespace declarations off the root element.
                XmlSer.Add("", "");
                xmlSerializer.Serialize(textWriter, this, XmlSer);
            }
            catch (Exception)
            {
            }
            textWriter.Flush();
            textWriter.Close();
        }
        public static config XmlDeserialize(string fileName)
        {
            try
            {
                var xmlSerializer = new XmlSerializer(typeof(config));
                var sr = new StreamReader(fileName);
                object m = xmlSerializer.Deserialize(sr);
                sr.Dispose();
                sr.Close();
                return (config)m;
            }
            catch(Exception)
            {
                return new config();
            }
        }
    }
}
