/*
 * One entry of FeedRootRoutine: a routine feed's URL and its definition.
 */
namespace Adapter.Service.Discover.Models.WebModels
{
    public class FeedRoutine
    {
        public string Url { get; set; }
        public FeedRoutineDefinition Definition { get; set; }
    }
}
