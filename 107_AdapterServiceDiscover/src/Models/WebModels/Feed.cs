/*
 * One entry of FeedRoot: an article feed's URL and its definition.
 */
using System.Xml.Serialization;

namespace Adapter.Service.Discover.Models.WebModels
{
    public class Feed
    {
        public string Url { get; set; }
        public FeedDefinition Definition { get; set; }
    }
}
