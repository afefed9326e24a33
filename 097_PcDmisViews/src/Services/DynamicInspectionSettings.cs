/*
 * Maps part names to mini-routine names and stores the mapping as XML, one MiniRoutineItem element
 * per entry with both values as attributes. Lookups reread the file rather than using the
 * instance's own list, so edits to an instance are seen only after XMLSerialize writes them.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.IO;

namespace PcDmisViews.Services
{
    [Serializable]
    public class DynamicInspectionSettings
    {
        public List<MiniRoutineItem> MiniRoutineKeys = new List<MiniRoutineItem>();

        /// <summary>
        /// Returns the routine name of the first entry whose part name matches exactly, with case
        /// counted, or an empty string when none matches. A missing file throws from XmlDeserialize
        /// rather than returning empty.
        /// </summary>
        public string GetMiniRoutineName(string fileName, string partName)
        {
            DynamicInspectionSettings command = XmlDeserialize(fileName);
            if (command != null)
            {
                MiniRoutineItem routineItem = command.MiniRoutineKeys.Find(delegate(MiniRoutineItem item) { return item.PartName == partName; });
                if (routineItem != null)
                    return routineItem.MiniRoutineName;
            }
            return "";
        }

        public void XMLSerialize(string fileName)
        {
            // A null or empty file name is ignored silently. Otherwise any existing file at that
            // path is overwritten.
            if (string.IsNullOrEmpty(fileName))
                return;
            StreamWriter writer = null;
            try
            {
                writer = new StreamWriter(fileName);
                XmlSerializer serializer = new XmlSerializer(typeof(DynamicInspectionSettings));
                serializer.Serialize(writer, this);
            }
            finally
            {
                if (null != writer)
                    writer.Close();
            }
        }

        public static DynamicInspectionSettings XmlDeserialize(string fileName)
        {
            StreamReader reader = null;
            try
            {
                reader = new StreamReader(fileName);
                XmlSerializer serializer = new XmlSerializer(typeof(DynamicInspectionSettings));
                return (DynamicInspectionSettings)serializer.Deserialize(reader);
            }
            finally
            {
                if (null != reader)
                    reader.Close();
            }
        }
    }

    [Serializable]
    public class MiniRoutineItem
    {
        [System.Xml.Serialization.XmlAttribute]
        public string PartName { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string MiniRoutineName { get; set; }
    }
}
