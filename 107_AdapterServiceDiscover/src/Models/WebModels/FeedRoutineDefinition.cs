/*
 * String settings for a routine feed. Unlike the article feed definition, it has Routine and
 * Scripting entries and no Link.
 */
using System.ComponentModel;
using System.Xml.Serialization;

namespace Adapter.Service.Discover.Models.WebModels
{
    public class FeedRoutineDefinition
    {
        public string Body { get; set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public string Image { get; set; }
        public string Tag { get; set; }
        public string Routine { get; set; }
        public string Scripting { get; set; }
    }
}
