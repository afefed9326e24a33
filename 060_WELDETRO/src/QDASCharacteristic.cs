/*
 * Holds a characteristic's name and numeric id as read from query results.
 */
namespace WELDETRO
{
	public class QDASCharacteristic
	{
		public string name { get; set; }
		public int id { get; set; }

	}
}
