/*
 * Records key configuration files by name and path, keeps them in a list searchable by file name,
 * and stores that list as XML. Only the file name is written to XML. After
 * XmlDeserializeKeyConfigFiles, the full name and the path stay null until they are set again.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.IO;

namespace PcdQdas_ObjectLibrary
{
    [Serializable]
    public class classKeyConfigFile
    {
        // neccessary for serialization
        public string KeyConfigFileName { get; set; }

        // only helper strings, no need for serialization
        [XmlIgnore]
        public string KeyConfigFileFullName { get; set; }
        [XmlIgnore]
        public string KeyConfigFilePath { get; set; }
    
        public classKeyConfigFile()
        {
        }

        /// <summary>
        /// Splits a full path into its parts; for example, on Windows "dir\keys.xml" gives path
        /// "dir" and name "keys.xml".
        /// </summary>
        public classKeyConfigFile(string fullKeyConfigFileName)
        {
            KeyConfigFileFullName = fullKeyConfigFileName;
            KeyConfigFilePath = Path.GetDirectoryName(fullKeyConfigFileName);
            KeyConfigFileName = Path.GetFileName(fullKeyConfigFileName);
        }

        /// <summary>
        /// Builds the full name with Path.Combine, so "keys.xml" in "dir" becomes "dir\keys.xml".
        /// </summary>
        public classKeyConfigFile(string keyConfigFileName, string keyConfigFilePath)
        {
            KeyConfigFileName = keyConfigFileName;
            KeyConfigFilePath = keyConfigFilePath;
            KeyConfigFileFullName = Path.Combine(KeyConfigFilePath, KeyConfigFileName);
        }
    }

    /// <summary>
    /// Members of this class represent filenames of a key config file, if a key configuration file was loaded before (ALOK)
    /// </summary>
    [Serializable]
    public class collectionKeyConfigFiles : List<
        classKeyConfigFile>
    {
        public collectionKeyConfigFiles() { }
        public collectionKeyConfigFiles(
            ICollection<classKeyConfigFile> collection)
            : base(collection) { }

        /// <summary>
        /// Matches the file name case-insensitively under the current culture. With no match it
        /// returns a new instance whose properties are all null, not null itself.
        /// </summary>
        public classKeyConfigFile Search(string fileName)
        {
            classKeyConfigFile myFoundKeyConfigFile = new classKeyConfigFile();
            foreach (classKeyConfigFile keyConfigFile in this)
            {
                if (string.Equals(keyConfigFile.KeyConfigFileName, fileName,
                    StringComparison.CurrentCultureIgnoreCase))
                {
                    myFoundKeyConfigFile = keyConfigFile;
                    break;
                }
            }

            return myFoundKeyConfigFile;
        }

        /// <summary>
        /// Failures while writing are caught and ignored, so the method returns normally either
        /// way.
        /// </summary>
        public void XMLSerializeKeyConfigFiles(string fileName)
        {
            try
            {
                XmlSerializer serializer =
                  new XmlSerializer(typeof(collectionKeyConfigFiles));

                StreamWriter writer = new StreamWriter(fileName);
                serializer.Serialize(writer, this);
                writer.Flush();
                writer.Close();
            }
            catch (Exception)
            {
                return;
            }
        }

        /// <summary>
        /// A missing or unreadable file yields an empty collection.
        /// </summary>
        public static collectionKeyConfigFiles
                XmlDeserializeKeyConfigFiles(string fileName)
        {
            try
            {
                XmlSerializer serializer =
                  new XmlSerializer(typeof(collectionKeyConfigFiles));

                StreamReader reader = new StreamReader(fileName);
                object deserializedObject = serializer.Deserialize(reader);

                reader.Dispose();
                reader.Close();

                return (collectionKeyConfigFiles) deserializedObject;
            }
            catch (Exception)
            {
                return new collectionKeyConfigFiles();

            }

            
        }
    }
}
