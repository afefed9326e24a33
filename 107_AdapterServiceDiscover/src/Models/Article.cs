/*
 * Plain data holder for one scraped article: image, title, description, link and tag, filled
 * either by the five-argument constructor or by an object initializer.
 */
namespace Adapter.Service.Discover.Models
{
	public class Article
	{
		public string Image { get; set; }
		public string Title { get; set; }
		public string Description { get; set; }
		public string Link { get; set; }
		public string Tag { get; set; }

		public Article()
		{

		}

		public Article(string i_Title, string i_Description, string i_Link, string i_Image, string i_Tag)
		{
			Title = i_Title;
			Description = i_Description;
			Link = i_Link;
			Image = i_Image;
			Tag = i_Tag;
		}
	}
}
