/*
 * Plain data shapes for a feed list, where each feed pairs a source Url with its displayed text,
 * image, link and tag.
 */
using System;
using System.Collections.Generic;

namespace CyteTix.Models.WebModels
{
  public class FeedRoot
  {
    public List<Feed> Feeds { get; set; }
  }

  public class Feed
  {
    public string Url { get; set; }

    public FeedDefinition Definition {get; set; }
  }

  public class FeedDefinition
  {
    public String Body { get; set; }
    public String Title { get; set; }
    public String Description { get; set; }
    public String Image { get; set; }
    public string Link { get; set; }
    public string Tag { get; set; }
  }
}
