/*
 * Gathers the session login, filter values, chart size and output options that getReport reads.
 */
namespace WELDETRO
{
	public class TorvoBexParameters
	{
		public int moduleID { get; set; }
		public int languageID { get; set; }
		public string username { get; set; }
		public string password { get; set; }

		public string partName { get; set; }
		public string characteristicName { get; set; }
		public int partID { get; set; }
		public int characteristicID { get; set; }

		public int chartID { get; set; }
		public string chartName { get; set; }
		public int numResults { get; set; }
		public int width { get; set; }
		public int height { get; set; }
		public bool saveReport { get; set; }
		public string savePath { get; set; }
		/// <summary>
		/// Selects the saved format: 0 for BMP, 1 for JPEG and 2 for PNG; other values save
		/// nothing.
		/// </summary>
		public int type { get; set; }

		public double measureData { get; set; }
		/// <summary>
		/// When false, getReport ignores measureData and writes no value to the service.
		/// </summary>
		public bool hasMeasuredData { get; set; }
	}
}
