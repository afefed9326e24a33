/*
 * XML record linking a nickname to a node UID within a service.
 */
using System.Xml.Serialization;

namespace Adapter.Service.Favorites.Models
{
	public class NicknameItem
	{
		[XmlElement]
		public string Nickname { get; set; }

		[XmlElement]
		public string UID { get; set; }

		[XmlElement]
		public string ServiceId { get; set; }
	}
}
