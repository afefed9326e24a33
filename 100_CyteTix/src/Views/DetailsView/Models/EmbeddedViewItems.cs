using System.Collections.ObjectModel;
using System.Xml.Serialization;

namespace CyteTix.Views.DetailsView.Models
{
    /// <summary>
    ///     An item used for <see cref="Extensions.StringExtensions.ObjectToXml{T}" />.
    /// </summary>
    [XmlRoot("EmbeddedViewItems")]
    public class EmbeddedViewItems
    {
        /// <summary>
        ///     Gets or sets all saved <see cref="EmbeddedViewItem" />.
        /// </summary>
        [XmlElement]
        public ObservableCollection<EmbeddedViewItem> Items { get; set; }

        public EmbeddedViewItems()
        {
            // Created here so that a fresh instance and deserialized XML without item elements
            // both yield an empty, non-null list.
            Items = new ObservableCollection<EmbeddedViewItem>();
        }
    }
}
