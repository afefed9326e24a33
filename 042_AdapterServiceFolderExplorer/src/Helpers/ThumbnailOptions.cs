using System;

namespace Adapter.Service.FolderExplorer.Helpers
{
	/// <summary>
	/// Flags values can be combined, for example BiggerSizeOk | InCacheOnly = 0x11.
	/// </summary>
	[Flags]
	public enum ThumbnailOptions
	{
		/// <summary>
		/// Shell service can return an image of a different size
		/// </summary>
		None = 0,
		/// <summary>
		/// Can the shell service return a larger image required.
		/// The image will be scaled and centered in the client.
		/// </summary>
		BiggerSizeOk = 0x00000001,

		/// <summary>
		/// Memory only, no cache
		/// </summary>
		InMemoryOnly = 0x00000002,

		/// <summary>
		/// Only display the icon, do not return the Thumbnail
		/// </summary>
		IconOnly = 0x00000004,

		/// <summary>
		/// Only display the thumbnail, do not return icon
		/// </summary>
		ThumbnailOnly = 0x00000008,

		/// <summary>
		/// Return only the cached thumbnail, do not load, extract or
		/// regenerate otherwise
		/// </summary>
		InCacheOnly = 0x00000010,
	}
}
