using System;
using System.Runtime.Serialization.Json;
using System.ServiceModel;
using System.IO;
using System.Xml;
using System.ServiceModel.Configuration;
using System.ServiceModel.Channels;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Configuration;
using System.ServiceModel.Description;

namespace RENVATEC {
    /// <summary>
    /// This class holds the data server connection settings, read from and written to a config file.
    /// </summary>
    [DataContract(Name = "LorroNoConnection", Namespace = "")]
    public class LorroNoConnection {
        /// <summary>
        /// IsRequired means the settings file must contain this element, or reading it throws and
        /// Initialize fails.
        /// </summary>
        [DataMember(Name = "RemoteAddress",
             Order = 1,
             IsRequired = true)]
        public string RemoteAddress { get; set; }
        [DataMember(Name = "BindingConfiguration",
             Order = 2,
             IsRequired = true)]
        public string BindingConfiguration { get; set; }

        /// <summary>
        /// The constructor for the LorroNoConnection
        /// </summary>
        public LorroNoConnection() {
            // Defaults are written to a new settings file and kept when no file exists.
            RemoteAddress = "http://localhost/DataServerWCFService";
            // Compared without regard to case in LorroNo.Initialize, so "wsHttp" selects the
            // WSHttpBinding.
            BindingConfiguration = "wsHttp";
        }



        // Define a method to write an instance to a configuration file.
        private void SaveConfig(string path) {
            // Declared outside the try so a writer that was already opened can be closed in the
            // catch before rethrowing.
            XmlWriter writer = null;
            try {
                XmlWriterSettings settings = new XmlWriterSettings();
                settings.Indent = true;
                writer = XmlWriter.Create(path, settings);

                DataContractSerializer serializer = new DataContractSerializer(typeof(LorroNoConnection));
                serializer.WriteObject(writer, this);
                writer.Close();
            } catch (Exception) {
                if (writer != null) writer.Close();
                throw;
            }
        }



        /// <summary>
        /// Initializes the LorroNoConnection to the config file
        /// </summary>
        public void Initialize() {
            FileStream fileStream = null;
            // Get the config file
            try {
                // The file is looked for next to the application's base directory, which already
                // ends in a path separator, so the plain concatenation works.
                string path = string.Format("{0}{1}", AppDomain.CurrentDomain.BaseDirectory, "LorroNoConnection.config");
                // The config file is missing, create it
                if (!File.Exists(path)) {
                    // write the default values into the config
                    this.SaveConfig(path);
                } else {
                    // FileMode.Open throws if the file is deleted between the Exists check and
                    // this line; the catch closes nothing and rethrows.
                    fileStream = new FileStream(path, FileMode.Open);
                    // Default quotas are enough for this small two-field document.
                    XmlDictionaryReader binaryReader = XmlDictionaryReader.CreateTextReader(fileStream, new XmlDictionaryReaderQuotas());
                    // The true argument checks that the root element name and namespace match the
                    // contract before reading.
                    LorroNoConnection lorroNoConnection = (LorroNoConnection)new DataContractSerializer(typeof(LorroNoConnection)).ReadObject(binaryReader, true);
                    RemoteAddress = lorroNoConnection.RemoteAddress;
                    BindingConfiguration = lorroNoConnection.BindingConfiguration;
                    // Only reached on success; on failure the catch closes the stream.
                    fileStream.Close();
                }
            } catch (Exception) {
                if (fileStream != null) {
                    fileStream.Close();
                }
                // Errors reach the caller unchanged, so a bad settings file stops
                // LorroNo.Initialize.
                throw;
            }
        }
    }
}
