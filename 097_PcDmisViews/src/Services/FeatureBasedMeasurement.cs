/*
 * Defines the XML shape that XmlDeserialize reads: a root with an optional EntireRoutine timing
 * element and a flat sequence of MiniRoutine elements, each holding a tree of Feature, Dimension
 * and Group commands. Groups nest the same three command kinds, so the tree can be any depth.
 * Every attribute is kept as a raw string, and nothing here parses or checks the values.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.IO;

namespace PcDmisViews.Services
{
    [Serializable]
    public class FeatureBasedMeasurement
    {
        [XmlElement]
        public EntireRoutine EntireRoutine { get; set; }

        /// <summary>
        /// Putting XmlElement on the list property makes each MiniRoutine appear directly under the
        /// root, with no wrapper element around the collection.
        /// </summary>
        [XmlElement(ElementName = "MiniRoutine", Type = typeof(MiniRoutine))]
        public MiniRoutines MiniRoutineList { get; set; }

        /// <summary>
        /// The reader is closed in finally whether deserialization succeeds or throws. A missing
        /// file or malformed XML reaches the caller as an exception.
        /// </summary>
        public static FeatureBasedMeasurement XmlDeserialize(string fileName)
        {
            StreamReader reader = null;
            try
            {
                reader = new StreamReader(fileName);
                XmlSerializer serializer = new XmlSerializer(typeof(FeatureBasedMeasurement));
                return (FeatureBasedMeasurement)serializer.Deserialize(reader);
            }
            finally
            {
                if (null != reader)
                    reader.Close();
            }
        }
    }

    [Serializable]
    public class MiniRoutines : List<MiniRoutine>
    {
    }

    [Serializable]
    public class MiniRoutine
    {
        [System.Xml.Serialization.XmlAttribute]
        public string ID { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string UID { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string Time { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string TimeUpdatable { get; set; }

        /// <summary>
        /// The element name decides the concrete type: Feature becomes FeatureElement, Dimension
        /// becomes DimensionElement and Group becomes GroupElement. All of them are stored in one
        /// CommandElements list in document order.
        /// </summary>
        [XmlElement(ElementName = "Feature", Type = typeof(FeatureElement))]
        [XmlElement(ElementName = "Dimension", Type = typeof(DimensionElement))]
        [XmlElement(ElementName = "Group", Type = typeof(GroupElement))]
        public CommandElements CommandDataList { get; set; }
    }

    [Serializable]
    public class FeatureElement: CommandElement
    {
        [System.Xml.Serialization.XmlAttribute]
        public string ID { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string Marked { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string MarkDependencies { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string UID { get; set; }
    }

    [Serializable]
    public class DimensionElement: CommandElement
    {
        [System.Xml.Serialization.XmlAttribute]
        public string ID { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string Marked { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string MarkDependencies { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string UID { get; set; }
    }

    [Serializable]
    public class GroupElement: CommandElement
    {
        [System.Xml.Serialization.XmlAttribute]
        public string ID { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string UID { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string WholeGroupSelected { get; set; }

        /// <summary>
        /// Uses the same mapping as MiniRoutine.CommandDataList, which lets a group contain further
        /// groups.
        /// </summary>
        [XmlElement(ElementName = "Feature", Type = typeof(FeatureElement))]
        [XmlElement(ElementName = "Dimension", Type = typeof(DimensionElement))]
        [XmlElement(ElementName = "Group", Type = typeof(GroupElement))]
        public CommandElements CommandDataList { get; set; }
    }

    [Serializable]
    public class EntireRoutine
    {
        [System.Xml.Serialization.XmlAttribute]
        public string Time { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string TimeUpdatable { get; set; }
    }

    [Serializable]
    public class CommandElements : List<CommandElement>
    {
    }

    /// <summary>
    /// An empty base that lets the three command kinds share one list. A subclass not named in the
    /// XmlElement attributes above cannot be read or written through these lists.
    /// </summary>
    [Serializable]
    public class CommandElement
    {
    }
}
