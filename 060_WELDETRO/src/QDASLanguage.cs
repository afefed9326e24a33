/*
 * Holds one language entry: full name, short name and numeric id.
 */
namespace WELDETRO
{
	public class QDASLanguage
	{
		public string name { get; set; }
		public string shortName { get; set; }
		public int id { get; set; }
	}
}
