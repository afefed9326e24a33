// The string table that Form1 reads (My.Resources.Resources.strNNN); the conversion did not carry it.
namespace DMIS_OUT.My.Resources
{
	internal static class Resources
	{
		private static System.Resources.ResourceManager resourceMan;

		internal static System.Resources.ResourceManager ResourceManager
		{
			get { return resourceMan ??= new System.Resources.ResourceManager("DMIS_OUT.Resources", typeof(Resources).Assembly); }
		}

		internal static string str102 => ResourceManager.GetString("str102");
		internal static string str103 => ResourceManager.GetString("str103");
		internal static string str104 => ResourceManager.GetString("str104");
		internal static string str105 => ResourceManager.GetString("str105");
		internal static string str106 => ResourceManager.GetString("str106");
		internal static string str107 => ResourceManager.GetString("str107");
		internal static string str108 => ResourceManager.GetString("str108");
		internal static string str109 => ResourceManager.GetString("str109");
	}
}
