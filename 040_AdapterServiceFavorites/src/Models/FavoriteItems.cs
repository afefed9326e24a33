/*
 * XML root holding the stored favorites and nicknames. The constructor creates both collections
 * empty, so a new instance never starts with null lists.
 */
using System.Collections.ObjectModel;
using System.Xml.Serialization;

namespace Adapter.Service.Favorites.Models
{
	[XmlRoot("FavoriteItems")]
	public class FavoriteItems
	{
		[XmlElement]
		public ObservableCollection<FavoriteItem> Items
		{
			get; set;
		}

		[XmlElement] 
		public ObservableCollection<NicknameItem> NicknameItems
		{
			get; set;
		}

		public FavoriteItems()
		{
			Items = new ObservableCollection<FavoriteItem>();
			NicknameItems = new ObservableCollection<NicknameItem>();
		}
}
}
