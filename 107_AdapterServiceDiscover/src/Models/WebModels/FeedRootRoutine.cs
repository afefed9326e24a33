/*
 * Top-level list of routine feeds; FeedsRoutine stays null until assigned.
 */
using System.Collections.Generic;

namespace Adapter.Service.Discover.Models.WebModels
{
    public class FeedRootRoutine
    {
        public List<FeedRoutine> FeedsRoutine { get; set; }
    }
}
