/*
 * Persists a theme setting to an XML file and reads it back, swallowing errors on both paths.
 */
using System;
using System.IO;
using System.Xml.Serialization;


namespace CalFileCreator.Models
{
    [Serializable]
    public class config
    {
        //definitions which we want to save/load###
        public string theme { get; set; }

        public void XmlSerialize(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(config));
            // Opening the writer already creates or overwrites the file, before any serialization
            // succeeds.
            var xmlWriter = new StreamWriter(fileName);
            try
            {
                // we devine sa we do not want to save namespace in our XML file...
                XmlSerializerNamespaces namespaces = new XmlSerializerNamespaces();
                // The empty prefix and namespace pair suppresses the default xsi and xsd
                // declarations on the root element.
                namespaces.Add("", "");
                serializer.Serialize(xmlWriter, this, namespaces);
            }
            catch (Exception)
            {
            }
            xmlWriter.Flush();
            xmlWriter.Close();
        }
        public static config XmlDeserialize(string fileName)
        {
            try
            {
                XmlSerializer ser = new XmlSerializer(typeof(config));
                StreamReader f = new StreamReader(fileName);
                object obj = ser.Deserialize(f);
                f.Dispose();
                f.Close();
                return (config)obj;
            }
            catch (Exception)
            {
                // A missing, unreadable or malformed file yields a fresh config whose theme is
                // null.
                return new config();
            }
        }

    }
}
