/*
 * XML-serialized record of one saved favorite: its name, UID, service id, and whether it has
 * children or can be executed.
 */
using System.Xml.Serialization;

namespace Adapter.Service.Favorites.Models
{
	public class FavoriteItem
	{
		[XmlElement] 
		public string Name
		{
			get; set;
		}

		[XmlElement] 
		public string UID
		{
			get; set;
		}

		[XmlElement]
		public string ServiceId
		{
			get; set;
		}

		[XmlElement]
		public bool HasChildren
		{
			get; set;
		}

		[XmlElement]
		public bool IsExecutable
		{
			get; set;
		}
	}
}
