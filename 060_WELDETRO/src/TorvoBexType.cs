/*
 * Pairs a report type's name with the graphic id returned by the service.
 */
namespace WELDETRO
{
	public class TorvoBexType
	{
		public string name { get; set; }
		public int id { get; set; }
	}
}
