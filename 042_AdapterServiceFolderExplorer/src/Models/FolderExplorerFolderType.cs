/*
 * Two-value enum that names a folder's kind: adapter or custom.
 */
namespace Adapter.Service.FolderExplorer.Models
{
	public enum FolderExplorerFolderType
	{
		AdapterFolder,
		CustomFolder
	}
}
