using System.IO;
using System.Linq;

namespace Adapter.Service.FolderExplorer.Extensions
{
    public static class PathExtensions
    {
        /// <summary>
        /// The UID of a file or folder node: its full path without trailing separators (a drive
        /// root keeps its own), so ReadFromUniqueIdentifier can open it again.
        /// </summary>
        public static string ToUid(this string i_Path)
        {
            if (string.IsNullOrEmpty(i_Path)) return i_Path;
            var trimmed = i_Path.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            return trimmed.Length == 0 || trimmed.EndsWith(Path.VolumeSeparatorChar.ToString()) ? i_Path : trimmed;
        }

        /// <summary>
        /// Deletes the folder's own thumbnail files: the files beside it named after the folder with
        /// one of the given extensions (C:\Data\Parts.png for C:\Data\Parts).
        /// </summary>
        public static void Delete(this DirectoryInfo i_DirectoryInfo, string[] i_Extensions)
        {
            foreach (var path in i_Extensions.Select(i_Extension => i_DirectoryInfo.FullName.ToUid() + i_Extension).Where(File.Exists))
            {
                File.Delete(path);
            }
        }
    }
}
