using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization.Json;
using System.Text;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Logging;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    /// JSON to and from objects with the DataContractJsonSerializer. Reading failures are logged
    /// (when asked) and give null rather than an exception.
    /// </summary>
    public static class JsonSerializationHelper
    {
        private static ILogger _logger = new DummyLogger();

        public static void Initialize(ILogger i_Logger)
        {
            _logger = i_Logger ?? new DummyLogger();
        }

        /// <summary>
        /// Writes the object as JSON text in the given encoding (UTF-8 by default); null gives null.
        /// </summary>
        public static string ToJson<T>(this T i_Obj, Encoding i_Encoding = null) where T : class
        {
            if (i_Obj == null) return null;

            var encoding = i_Encoding ?? Encoding.UTF8;
            var serializer = new DataContractJsonSerializer(typeof(T));
            using (var stream = new MemoryStream())
            {
                using (var writer = JsonReaderWriterFactory.CreateJsonWriter(stream, encoding, false))
                {
                    serializer.WriteObject(writer, i_Obj);
                }

                return encoding.GetString(stream.ToArray());
            }
        }

        public static T FromJson<T>(this string i_Str, bool i_LogException = true, bool i_Retry = false, Encoding i_Encoding = null) where T : class
        {
            return FromJson(i_Str, typeof(T), i_LogException, i_Retry, i_Encoding ?? Encoding.UTF8) as T;
        }

        /// <summary>
        /// Reads JSON text as i_Type; i_Utf8String says the text is to be read as UTF-8 rather than
        /// UTF-16.
        /// </summary>
        public static object FromJson(this string i_Str, Type i_Type, bool i_LogException = true, bool i_Retry = false, bool i_Utf8String = false)
        {
            return FromJson(i_Str, i_Type, i_LogException, i_Retry, i_Utf8String ? Encoding.UTF8 : Encoding.Unicode);
        }

        /// <summary>
        /// Reads a JSON array as a list; false (and a null list) when the text is not one.
        /// </summary>
        public static bool TryDeserialize<T>(string i_JsonString, out List<T> i_List, bool i_LogException = false) where T : class
        {
            i_List = FromJson<List<T>>(i_JsonString, i_LogException);
            return i_List != null;
        }

        public static bool TryDeserialize<T>(string i_JsonString, out T i_Instance) where T : class
        {
            i_Instance = FromJson<T>(i_JsonString, false);
            return i_Instance != null;
        }

        /// <summary>
        /// A failed read is tried once more, when i_Retry is set, on the text without a byte order
        /// mark and without surrounding white space or null characters.
        /// </summary>
        private static object FromJson(string i_Str, Type i_Type, bool i_LogException, bool i_Retry, Encoding i_Encoding)
        {
            if (string.IsNullOrEmpty(i_Str)) return null;

            try
            {
                var serializer = new DataContractJsonSerializer(i_Type);
                using (var stream = new MemoryStream(i_Encoding.GetBytes(i_Str)))
                {
                    return serializer.ReadObject(stream);
                }
            }
            catch (Exception exception)
            {
                var cleaned = i_Str.Trim('\uFEFF', '\0', ' ', '\t', '\r', '\n');
                if (i_Retry && cleaned != i_Str)
                    return FromJson(cleaned, i_Type, i_LogException, false, i_Encoding);

                if (i_LogException)
                    _logger.Error("Could not read JSON as " + i_Type.Name, exception);

                return null;
            }
        }
    }
}
