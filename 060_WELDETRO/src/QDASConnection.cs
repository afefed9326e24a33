/*
 * Keeps the web service address used by TorvoBex and stores it as an indented XML file through
 * DataContractSerializer. The constructor fills both addresses with a local default. Initialize
 * then either writes those defaults to a missing file or replaces them with any non-empty values
 * read back from it. setConnectionPath rebuilds RemoteAddress from a base address and saves it.
 * SaveConfig reports failure by returning false instead of throwing.
 */
using System;

using System.Xml;

using System.IO;

using System.Runtime.Serialization;

namespace WELDETRO
{
	[DataContract(Name = "QDASConnection", Namespace = "")]
	public class QDASConnection
	{
        [DataMember(Name = "RemoteAddress", Order = 1, IsRequired = false)]
        public string RemoteAddress { get; set; }

        [DataMember(Name = "QdasWebServiceAddress", Order = 2, IsRequired = false)]
        public string QdasWebServiceAddress { get; set; }

        public QDASConnection() {
			RemoteAddress = "http://localhost:8080/soap/IQdas_Web_Service";
			QdasWebServiceAddress = RemoteAddress;
		}

		/// <summary>
		/// Writes this object as root element QDASConnection in the empty namespace, with members
		/// in Order 1 then 2. Any exception closes the writer and gives false.
		/// </summary>
		private bool SaveConfig(string path) {
			XmlWriter writer = null;
			try
			{
				var settings = new XmlWriterSettings
				{
					Indent = true
				};

				writer = XmlWriter.Create(path, settings);

				DataContractSerializer serializer = new DataContractSerializer(typeof(QDASConnection));
				serializer.WriteObject(writer, this);
				writer.Close();
			}
			catch (Exception exc)
			{
				if (writer != null)
				{
					writer.Close();
				}
				return false;
			}
			return true;
		}

		public bool setConnectionPath(string fileaPathName, string webAddress)
		{
            // Only RemoteAddress is rebuilt: a base X becomes X/soap/IQdas_Web_Service, and
            // QdasWebServiceAddress keeps its constructor value.
            RemoteAddress = webAddress + "/soap/IQdas_Web_Service";
			// The save result is discarded, so true comes back whether or not the file was
			// written.
			SaveConfig(fileaPathName);
            return true;
		}

		public void Initialize(string fileaPathName)
		{
			FileStream reader = null;
			try
			{
				if (!File.Exists(fileaPathName))
				{
					// A missing file is created with the constructor defaults, and those defaults
					// stay in force.
					SaveConfig(fileaPathName);
					return;
				}
				
				reader = new FileStream(fileaPathName, FileMode.Open);

				var quotas = new XmlDictionaryReaderQuotas();
				XmlDictionaryReader quotaReader = XmlDictionaryReader.CreateTextReader(reader, quotas);

				DataContractSerializer serializer = new DataContractSerializer(typeof(QDASConnection));
				// Passing true makes ReadObject require the contract's root name and namespace,
				// and it throws otherwise. DataContractSerializer does not run the constructor
				// here, so a member missing from the file comes back null.
				QDASConnection connection = (QDASConnection)serializer.ReadObject(quotaReader, true);

				string remote = connection.RemoteAddress;
				string webService = connection.QdasWebServiceAddress;

				// Only non-empty values replace the defaults already set on this instance.
				if (remote != null && remote.Length > 0) {
                    RemoteAddress = remote;
				}

                if (webService != null && webService.Length > 0) {
                    QdasWebServiceAddress = webService;
                }

                reader.Close();
			}
			catch (Exception exc)
			{
				if (reader != null)
				{
					reader.Close();
				}
				// Errors here are rethrown as they are. TorvoBex only wraps errors that come
				// from its query methods.
				throw;
			}
		}
	}
}
