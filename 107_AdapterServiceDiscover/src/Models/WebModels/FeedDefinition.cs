/*
 * String settings for an article feed: Body plus Title, Description, Image, Link and Tag.
 */
namespace Adapter.Service.Discover.Models.WebModels
{
    public class FeedDefinition
    {
        public string Body { get; set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public string Image { get; set; }
        public string Link { get; set; }
        public string Tag { get; set; }
    }
}
