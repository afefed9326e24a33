/*
 * Bundles part, characteristic, key configuration, catalog, study type, interface and key field
 * settings together with four integer Current properties into one object. XmlSerializer writes
 * that object to a file and reads it back. Deserialization catches every exception and returns a
 * fresh instance whose properties are null or default.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    [Serializable()]
    public class classQdasData
    {
        public classPartData PartData { get; set; }
        public CollectionCharacteristicsData CharacteristicsData { get; set; }

        public classKeyConfigFile KeyConfigFile { get; set; }
        public classCatalogFile CatalogFile { get; set; }
        public classStudy.EnumStudyTypes StudyType { get; set; }
        public classQdasInterfaceSettings InterfaceSettings { get; set; }
        public CollectionKeyFields KeyFieldSettings { get; set; }

        public int CurrentPart { get; set; }
        public int CurrentOperator { get; set; }
        public int CurrentTrial { get; set; }
        public int CurrentRefMeas { get; set; }
        
        /// <summary>
        /// Returns 0 while no characteristics are set; otherwise it passes through the file count
        /// that the characteristics collection reports.
        /// </summary>
        public int OutputFileCount
        {
            get
            {
                if (CharacteristicsData != null)
                {
                    return CharacteristicsData.NumberOfFiles;
                }
                else
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// XmlSerializer needs this constructor; it leaves every property null or default, so
        /// callers must assign the parts they use.
        /// </summary>
        public classQdasData()
        {
        }

        public void XMLSerializeQdasData(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(classQdasData));
            StreamWriter file = new StreamWriter(fileName);
            var ns = new XmlSerializerNamespaces();
            // The empty prefix and namespace suppress the xsi and xsd declarations on the root
            // element.
            ns.Add(string.Empty, string.Empty);
            serializer.Serialize(file, this, ns);
            file.Flush();
            file.Close();
        }

        public static classQdasData XmlDeserializeQdasData(string fileName)
        {
            try
            {
                XmlSerializer xmlDeserializer = new XmlSerializer(typeof(classQdasData));
                StreamReader file = new StreamReader(fileName);
                object obj = (object)xmlDeserializer.Deserialize(file);
                file.Dispose();
                file.Close();

                return (classQdasData)obj;
            }
            catch (Exception)
            {
                // A missing or unreadable file gives an empty object rather than null or an
                // exception.
                return new classQdasData();
            }
        }

    }
}
