/*
 * Reads JSON files into typed objects with Newtonsoft.Json and writes objects back as JSON text.
 * Both Deserialize overloads read the whole file as one string. On any failure, such as a missing
 * file or malformed content, they log the error and return default(T), which is null for reference
 * types.
 */
using System;
using System.IO;
using Adapter.Service.Discover.Interfaces.WebInterfaces;
using Newtonsoft.Json;
using NLog;

namespace Adapter.Service.Discover.Services
{
    public static class JsonService
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        public static T Deserialize<T>(IRemoteFile i_RemoteFile)
        {
            try
            {
                // Reads the downloaded local copy at LocalLocation, not the remote address.
                using (var sr = new StreamReader(i_RemoteFile.LocalLocation))
                {
                    return JsonConvert.DeserializeObject<T>(sr.ReadToEnd());
                }
            }
            catch (Exception e)
            {
                Logger.Error(e, $"Could not deserialize file ({i_RemoteFile.LocalLocation}) as type ({typeof(T)}) because it was not a valid json file or it was in an unknown format");
                return default(T);
            }
        }

        public static T Deserialize<T>(string i_Filename)
        {
            try
            {
                using (var sr = new StreamReader(i_Filename))
                {
                    return JsonConvert.DeserializeObject<T>(sr.ReadToEnd());
                }
            }
            catch (Exception e)
            {
                Logger.Error(e, $"Could not deserialize file ({i_Filename}) as type ({typeof(T)}) because it was not a valid json file or it was in an unknown format");
                return default(T);
            }
        }

        /// <summary>
        /// No try block here, so I/O and serialization exceptions reach the caller, and true is
        /// returned only after the write completes. StreamWriter overwrites any existing file at
        /// that path.
        /// </summary>
        public static bool Serialize<T>(T i_Model, string i_Filename)
        {
            using (var sr = new StreamWriter(i_Filename))
            {
                sr.Write(JsonConvert.SerializeObject(i_Model));
            }
            return true;
        }
    }
}
