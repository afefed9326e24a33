using System.Xml.Serialization;

namespace CyteTix.Views.DetailsView.Models
{
    /// <summary>
    ///     An item used for <see cref="Extensions.StringExtensions.ObjectToXml{T}" />.
    /// </summary>
    public class EmbeddedViewItem
    {
        /// <summary>
        ///     Gets or sets the identity of a <see cref="EmbeddedViewItem" />.
        /// </summary>
        [XmlElement]
        public string Identity { get; set; }

        /// <summary>
        ///     A value indicating whether the <see cref="EmbeddedViewItem" /> should be shown or not.
        /// </summary>
        [XmlElement]
        public bool IsHidden { get; set; }

        /// <summary>
        ///     The sortation weight of the <see cref="EmbeddedViewItem" />.
        /// </summary>
        [XmlElement]
        public int SortingWeight { get; set; }
    }
}
