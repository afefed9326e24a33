namespace Adapter.Service.FolderExplorer.Enums
{
	/// <summary>
	/// Used to determine permissions
	/// </summary>
	public enum CalibrateAccess
	{
		/// <summary>
		/// None is -1 so that the default value 0 means AdminOnly.
		/// </summary>
		None = -1,
		AdminOnly = 0,
		User = 1
	}
}
