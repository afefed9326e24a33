/*
 * Top-level list of article feeds; Feeds stays null until assigned.
 */
using System.Collections.Generic;

namespace Adapter.Service.Discover.Models.WebModels
{
    public class FeedRoot
    {
        public List<Feed> Feeds { get; set; }
    }
}
