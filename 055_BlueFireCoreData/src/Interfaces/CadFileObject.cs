/*
 * Keeps a CAD file's name and raw bytes in memory, either read from disk or supplied through JSON,
 * and can write the bytes back out to the temp folder.
 */
using System.IO;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Interfaces
{
    public class CadFileObject
    {
        public CadFileObject(string fileName)
        {
            // The whole file is read at once; a missing file throws here.
            FileContent = File.ReadAllBytes(fileName);
            FileName = fileName;
        }

        /// <summary>
        /// Lets Newtonsoft fill the get-only properties, matching the filename parameter to
        /// FileName case-insensitively.
        /// </summary>
        [JsonConstructor]
        public CadFileObject(string filename, byte[] fileContent)
        {
            FileContent = fileContent;
            FileName = filename;
        }

        public string FileName { get; }
        public byte[] FileContent { get; }

        public string WriteToTempFile()
        {
            // Only the file-name part is kept, so a stored path like dir/a.step becomes
            // <temp>/a.step. WriteAllBytes replaces any existing file of that name.
            string targetPath = Path.Combine(Path.GetTempPath(), Path.GetFileName(FileName));
            File.WriteAllBytes(targetPath, FileContent);
            return targetPath;
        }
    }
}
