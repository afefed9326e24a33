using System;
using System.IO;
using System.Xml.Serialization;

namespace RoughnessScan.Models
{
	/// <important>
	/// Don't rename class members metric and english. They are automatically mapped by XML serializer
	/// Rename Class Member will break serialize and deserialize XML files at other computers
	/// </important>
	[Serializable()]
	[XmlRoot(ElementName = "RoughnessStandard")]
	public class RoughnessStandard
	{
		[XmlAttribute]
		public string Name { get; set; }

		[XmlElement("ParameterSetInMetricSystem")]
		public RoughnessParameterSet ParameterSetInMetricSystem { get; set; }

		[XmlElement("ParameterSetInEnglishSystem")]
		public RoughnessParameterSet ParameterSetInEnglishSystem { get; set; }


		/// <summary>
		/// The XmlSerializer requires this parameterless constructor; its default name also marks a
		/// load that failed.
		/// </summary>
		public RoughnessStandard()
		{
			Name = "ISO 4288";
		}

		public RoughnessStandard(string name)
		{
			Name = name;
		}

		public void XmlSerialize(string fileName)
		{
			XmlSerializer xs = new XmlSerializer(typeof(RoughnessStandard));
			StreamWriter sw = new StreamWriter(fileName);

			XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
			// An empty namespace mapping removes the xsi/xsd declarations from the root element.
			ns.Add("", "");
			xs.Serialize(sw, this, ns);
			sw.Flush();
			sw.Close();
		}

		/// <summary>
		/// Any failure, such as a missing or malformed file, returns a default standard instead of
		/// throwing.
		/// </summary>
		public static RoughnessStandard XmlDeserialize(string fileName)
		{
			try
			{
				XmlSerializer xs = new XmlSerializer(typeof(RoughnessStandard));
				StreamReader sr = new StreamReader(fileName);
				object obj = xs.Deserialize(sr);
				sr.Dispose();
				sr.Close();
				return (RoughnessStandard)obj;
			}

			catch (Exception)
			{
				return new RoughnessStandard();
			}
		}
	}
}
