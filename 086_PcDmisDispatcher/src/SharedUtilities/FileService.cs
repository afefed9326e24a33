/*
 * Static helpers that turn file paths into names and list the files of one extension in a folder;
 * empty input and folder errors give empty results rather than exceptions.
 */
using System.Collections.Generic;

namespace PcDmisDispatcher.SharedUtilities
{
    public static class FileService
    {
        public static string GetFileName(string filePath)
        {
            if (string.IsNullOrEmpty(filePath))
                return "";
            var fileInfo = new FileInfo(filePath);
            return fileInfo.Name;
        }

        public static string GetDirectoryName(string filePath)
        {
            if (string.IsNullOrEmpty(filePath))
                return "";
            var fileInfo = new FileInfo(filePath);
            return fileInfo.DirectoryName;
        }

        /// <summary>
        /// The extension is passed without its dot, and names come back lowercased; e.g. Part.PRG
        /// with prg has 3 plus 1 characters trimmed and becomes part.
        /// </summary>
        public static List<string> GetFileNames(string directory, string specifiedExtName, bool removeExtName = true)
        {
            List<string> list = new List<string>();

            try
            {
                DirectoryInfo root = new DirectoryInfo(directory);
                var fileInfos = root.GetFiles($"*.{specifiedExtName.ToLower()}");

                foreach (var item in fileInfos)
                {
                    string fileName = item.Name;
                    if (removeExtName)
                    {
                        fileName = fileName.Substring(0, fileName.Length - specifiedExtName.Length - 1);
                    }
                    list.Add(fileName.ToLower());
                }
            }
            catch
            {
            }

            return list;
        }
    }
}
