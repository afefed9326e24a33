/*
 * Carries the module, language and login values each TorvoBex session connects with.
 */
namespace WELDETRO
{
	public class QDASConnectionParameters
	{
		public int moduleID { get; set; }
		public int languageID { get; set; }
		public string username { get; set; }
		public string password { get; set; }
	}
}
