/*
 * Reads JSON from a file into an object of type T, or writes an object to a file as JSON, using
 * Newtonsoft.Json. A remote file is read from its local copy.
 */
using System.IO;
using CyteTix.Interfaces.WebInterfaces;
using Newtonsoft.Json;

namespace CyteTix.Services
{
    public static class JsonService
    {
        public static T Deserialize<T>(IRemoteFile i_RemoteFile)
        {
            using (var file = new StreamReader(i_RemoteFile.LocalLocation))
                return JsonConvert.DeserializeObject<T>(file.ReadToEnd());
        }

        public static T Deserialize<T>(string i_Filename)
        {
            using (var file = new StreamReader(i_Filename))
                return JsonConvert.DeserializeObject<T>(file.ReadToEnd());
        }

        public static bool Serialize<T>(T i_Model, string i_Filename)
        {
            using (var file = new StreamWriter(i_Filename))
                file.Write(JsonConvert.SerializeObject(i_Model));
            // Returns true whenever the write completes, since any failure throws instead.
            return true;
        }
    }
}
