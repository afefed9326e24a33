/*
 * Serializes object graphs to indented JSON files and strings and reads them back, using one
 * shared settings object built in the constructor. The settings embed $type names for every object
 * and $id/$ref markers for shared references, so shared or cyclic graphs round-trip and
 * polymorphic members come back as their concrete types. Reading also goes through a custom binder
 * that redirects some type names. Beyond the plain interface it can read a file made of several
 * concatenated JSON values and pull a single typed property out of a file.
 */
using System;
using Common.Logging;
using LanreFen.BlueFire.Protos.ProtoBufUtilities;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using Newtonsoft.Json.Linq;

namespace LanreFen.BlueFire.Core.Services.Serialization.JSon
{
    public class JsonSerializationService : ISerializer, IHeaderSerializer
    {
        private readonly ILog _logger;
        private readonly JsonSerializerSettings _settings;

        public JsonSerializationService(ILog logger)
        {
            _logger = logger;
            // TypeNameHandling.All makes every object carry a $type entry, so stored files depend
            // on type and namespace names; the binder set below is where those stored names are
            // resolved.
            _settings = new JsonSerializerSettings
            {
                ReferenceLoopHandling = ReferenceLoopHandling.Serialize,
                PreserveReferencesHandling = PreserveReferencesHandling.Objects,
                NullValueHandling = NullValueHandling.Include,
                TypeNameHandling = TypeNameHandling.All,
                Formatting = Formatting.Indented
            };
            // Converters are consulted for each value, and the endpoint converter uses this
            // serializer to write its address, so the IP address converter applies there too.
            _settings.Converters.Add(new JsonIpAddressConverter());
            _settings.Converters.Add(new JsonIpEndpointConverter());
            _settings.Converters.Add(new ProtoMessageConverter());
            _settings.SerializationBinder = new NamespaceMappingSerializationBinder();
        }

        private JsonSerializer GetSerializer()
        {
            // A new serializer is created per call from the shared settings; the settings object
            // itself is not changed after the constructor.
            return JsonSerializer.Create(_settings);
        }

        public bool TryWriteFile(object data, string fileName)
        {
            try
            {
                using (var fileStream = File.Open(fileName, FileMode.Create, FileAccess.Write))
                using (var sw = new StreamWriter(fileStream))
                using (var writer = new JsonTextWriter(sw))
                {
                    GetSerializer().Serialize(writer, data);
                    sw.Flush();
                }
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File serialization failed. {fileName}"), e);
                return false;
            }

            return true;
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
                    // A file holding only the JSON literal null yields null data, which is
                    // reported as a failure below.
                    data = GetSerializer().Deserialize<T>(reader);
                }

                if (data == null)
                {
                    _logger.Error(f => f.Invoke($"File deserialization failed. {fileName}"));
                    return false;
                }
            }
            catch (Exception e)
            {
                _logger.Error($"File deserialization failed. {fileName}", e);
                return false;
            }

            return true;
        }

        public bool TryReadMultiEntryFile<T>(out List<T> data, string fileName) where T : class
        {
            data = new List<T>();
            try
            {
                using (var fileStream = File.Open(fileName, FileMode.Open, FileAccess.Read))
                using (var sr = new StreamReader(fileStream))
                using (var reader = new JsonTextReader(sr))
                {
                    // Lets the reader move on after one complete JSON value, so a file of
                    // back-to-back values can be read in turn.
                    reader.SupportMultipleContent = true;
                    JsonSerializer serializer = GetSerializer();
                    while (reader.Read())
                    {
                        try
                        {
                            // An entry that fails to deserialize is dropped without logging and
                            // reading continues with the next token; only an empty result makes
                            // the whole call fail.
                            data.Add(serializer.Deserialize<T>(reader));
                        }
                        catch (Exception)
                        {
                        }
                    }
                }

                if (data == null || data.Count == 0)
                {
                    _logger.Error(f => f.Invoke($"File deserialization failed. {fileName}"));
                    return false;
                }
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File deserialization failed. {fileName}"), e);
                return false;
            }

            return true;
        }

        public bool TrySerialize(object data, out string message)
        {
            message = null;

            try
            {
                message = JsonConvert.SerializeObject(data, _settings);
                return true;
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"Object serialization failed"), e);
                return false;
            }
        }

        public bool TrySerialize(object data, Stream stream)
        {
            throw new NotSupportedException();
        }

        public bool TryDeserialize<T>(string message, out T data)
        {
            data = default(T);
            try
            {
                // Unlike TryReadFile, a null result here still returns true.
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
            throw new NotSupportedException();
        }

        public bool TryReadFileProperty<T1, T2>(out T2 value, string fileName) where T1 : class where T2 : class
        {
            value = null;
            try
            {
                using (var fileStream = File.Open(fileName, FileMode.Open, FileAccess.Read))
                using (var sr = new StreamReader(fileStream))
                using (var reader = new JsonTextReader(sr))
                {
                    // Deserializes the whole file as T1 and then searches its public properties
                    // for a value usable as T2.
                    var data = GetSerializer().Deserialize<T1>(reader);
                    if (data != null)
                    {
                        PropertyInfo[] propertyInfos = data.GetType().GetProperties();
                        foreach (var propertyInfo in propertyInfos)
                        {
                            // A property matches if its type is T2, derives from T2, or is a base
                            // type or interface that T2 can be assigned to; in that last case the
                            // value might not be a T2, and the 'as' cast then gives null and the
                            // search moves on.
                            if (propertyInfo.PropertyType == typeof(T2) ||
                                propertyInfo.PropertyType.IsSubclassOf(typeof(T2)) ||
                                propertyInfo.PropertyType.IsAssignableFrom(typeof(T2)))
                            {
                                T2 val = propertyInfo.GetValue(data) as T2;
                                // Null property values are skipped, so the first non-null match
                                // found wins.
                                if (val == null)
                                    continue;
                                value = val;
                                break;
                            }

                        }
                    }
                }

                // No match, a null T1 or only null-valued matches all end here as a failure.
                if (value == null)
                {
                    _logger.ErrorFormat("File header deserialization failed : {0}", fileName);
                    return false;
                }
            }
            catch (Exception e)
            {
                _logger.ErrorFormat("File header deserialization failed : {0}", e, fileName);
                return false;
            }

            return true;
        }

    }
}
