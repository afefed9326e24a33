/*
 * Root of one measurement transaction file, holding a timestamp, the part data and an ordered list
 * of command elements. Reading picks the concrete command class from each child element's tag. The
 * two file methods write or read the whole object graph with the XML serializer, and the reader
 * turns any failure into null.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace ExcelFormReport.Models.PcdmisDataStructure
{
    [System.Serializable]
    public class ExecutionTransaction
    {
        [XmlIgnore]
        public DateTime Datetime { get; set; }

        /// <summary>
        /// Stored as a Windows file time. ToFileTime converts local time to UTC ticks of 100 ns
        /// since 1601, and FromFileTime converts back to local time.
        /// </summary>
        [XmlAttribute("DateTime")]
        public string XMLDateTime
        {
            get
            {
                return Datetime.ToFileTime().ToString();
            }

            set
            {
                long result = Convert.ToInt64(value);
                Datetime = DateTime.FromFileTime(result);
            }
        }

        [XmlElement]
        public PartDataElement PartData { get; set; }

        /// <summary>
        /// No wrapper element is used, so each command sits directly under the root; elements with
        /// other names are skipped on reading.
        /// </summary>
        [XmlElement(Type = typeof(TraceFieldCommandElement), ElementName = "TraceFieldCmd"),
            XmlElement(Type = typeof(CommentCommandElement), ElementName = "CommentCmd"),
            XmlElement(Type = typeof(DimensionCommandElement), ElementName = "DimensionCmd"),
            XmlElement(Type = typeof(GlobalsElement), ElementName = "Globals")]
        public CommandElements CommandDataList {get;set;}

        public ExecutionTransaction()
        {
        }

        public void XMLSerializeQdasData(string fileName)
        {
            StreamWriter streamWriter = null;

            try
            {
                streamWriter = new StreamWriter(fileName);
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(ExecutionTransaction));
                XmlSerializerNamespaces serializerNamespace = new XmlSerializerNamespaces();
                // An empty prefix and namespace keep the xsi and xsd declarations off the root
                // element.
                serializerNamespace.Add("", "");
                xmlSerializer.Serialize(streamWriter, this, serializerNamespace);
            }
            finally
            {
                if (streamWriter != null)
                {
                    // Closing in finally releases the file even when serialization throws; the
                    // exception still reaches the caller.
                    streamWriter.Close();
                }
            }
        }

        public static ExecutionTransaction XmlDeserializeQdasData(string fileName)
        {
            StreamReader reader = null;

            try
            {
                reader = new StreamReader(fileName);
                XmlSerializer serializer = new XmlSerializer(typeof(ExecutionTransaction));
                return (ExecutionTransaction)serializer.Deserialize(reader);
            }
            catch (Exception)
            {
                // A missing file, bad XML or a non-numeric DateTime all end here, so callers must
                // check for null.
                return null;
            }
            finally
            {
                if (reader != null)
                {
                    reader.Close();
                }
            }
        }
    }
}
