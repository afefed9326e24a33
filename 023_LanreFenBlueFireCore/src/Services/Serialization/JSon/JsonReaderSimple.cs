/*
 * Reads plain JSON from files or strings into a requested type, using Json.NET settings that add
 * no type-name handling, converters or binder. Reading is its only job: writing and stream input
 * are not offered.
 */
using System;
using System.IO;
using Common.Logging;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Services.Serialization.JSon
{
    public class JsonReaderSimple : IReader
    {
        private readonly ILog _logger;
        private readonly JsonSerializerSettings _settings;

        public JsonReaderSimple(ILog logger)
        {
            _logger = logger;
            // Formatting only affects writing, so for these read operations the settings amount to
            // Json.NET defaults.
            _settings = new JsonSerializerSettings
            {
                Formatting = Formatting.Indented
            };
        }

        public bool TryReadFile<T>(out T data, string fileName) where T : class
        {
            data = null;
            try
            {
                using (var fileStream = File.Open(fileName, FileMode.Open, FileAccess.Read))
                using (var sr = new StreamReader(fileStream))
                using (var reader = new JsonTextReader(sr))
                {
                    // A file holding only the JSON literal null gives null data, which is reported
                    // as failure below.
                    data = GetSerializer().Deserialize<T>(reader);
                }

                if (data == null)
                {
                    _logger.Error(f => f.Invoke($"File deserialization failed"));
                    return false;
                }
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File deserialization failed"), e);
                return false;
            }

            return true;
        }

        public bool TryDeserialize<T>(string message, out T data)
        {
            data = default(T);
            try
            {
                // A null result here still counts as success; only an exception returns false.
                data = JsonConvert.DeserializeObject<T>(message, _settings);
                return true;
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"Object deserialization failed"), e);
                return false;
            }
        }

        public bool TryDeserialize<T>(Stream stream, out T data)
        {
            // Stream input is not supported and throws instead of returning false.
            throw new NotSupportedException();
        }

        private JsonSerializer GetSerializer()
        {
            return JsonSerializer.Create(_settings);
        }
    }
}
