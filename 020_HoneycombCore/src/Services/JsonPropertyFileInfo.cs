/*
 * Stores an object as JSON in a sidecar file beside a given file: report.txt maps to report.json
 * in the same directory. Reading returns a new T when the given file is missing, when the sidecar
 * is missing, or when the sidecar cannot be read or parsed, so callers get a default object
 * instead of an exception. Writing replaces the sidecar with the serialized object and does not
 * check that the given file exists.
 */
using System.IO;
using Newtonsoft.Json;

namespace Honeycomb.Core.Services
{
    public class JsonPropertyFileInfo
    {
        public static T ReadFileInfoFromJson<T>(FileInfo i_FileInfo) where T : new()
        {
            if (File.Exists(i_FileInfo.FullName))
            {
                // Only the extension is swapped, so for a target named settings.json the sidecar
                // path is the target itself.
                var s_Name = Path.GetFileNameWithoutExtension(i_FileInfo.FullName) + ".json";
                if (i_FileInfo.DirectoryName != null)
                {
                    var s_Path = Path.Combine(i_FileInfo.DirectoryName, s_Name);
                    if (File.Exists(s_Path))
                    {
                        TextReader i_Reader = null;
                        try
                        {
                            i_Reader = new StreamReader(s_Path);
                            var s_FileContents = i_Reader.ReadToEnd();
                            return JsonConvert.DeserializeObject<T>(s_FileContents);
                        }
                        catch
                        {
                            // A read or parse failure is turned into a default object rather than
                            // being passed to the caller.
                            return new T();
                        }
                        finally
                        {
                            // Closing in finally releases the file handle on both the success path
                            // and the failure path.
                            if (i_Reader != null) i_Reader.Close();
                        }
                    }
                }
            }
            return new T();
        }

        public static void WriteFileInfoToJson<T>(FileInfo i_FileInfo, T i_ExtendedAttributes) where T : new()
        {
            var s_Name = Path.GetFileNameWithoutExtension(i_FileInfo.FullName) + ".json";
            if (i_FileInfo.DirectoryName != null)
            {
                var s_Path = Path.Combine(i_FileInfo.DirectoryName, s_Name);
                TextWriter i_Writer = null;
                try
                {
                    var s_FileContents = JsonConvert.SerializeObject(i_ExtendedAttributes);
                    // append: false truncates the old sidecar, so a shorter new JSON text leaves
                    // no trailing remains.
                    i_Writer = new StreamWriter(s_Path, append: false);
                    i_Writer.Write(s_FileContents);
                }
                finally
                {
                    if (i_Writer != null) i_Writer.Close();
                }
            }
        }
    }
}
