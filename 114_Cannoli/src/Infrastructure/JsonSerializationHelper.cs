/*
 * Forwards JSON conversion calls to the v5_0 JsonSerializationHelper while keeping the old
 * extension syntax and the old logger type. Initialize passes the logger on to that class, and the
 * other methods only forward their arguments and return its results.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization.Json;
using System.Text;
using Cannoli.Infrastructure.Logger;

namespace Cannoli.Infrastructure
{
    [Obsolete("Use Cannoli.v5_0.Helpers.JsonSerializationHelper instead", false)]
    public static class JsonSerializationHelper
    {
        public static void Initialize(Cannoli.Infrastructure.Logger.ILogger i_Logger)
        {
            Cannoli.v5_0.Helpers.JsonSerializationHelper.Initialize(i_Logger);
        }

        public static string ToJson<T>(this T i_Obj, Encoding i_Encoding = null) where T : class
        {
            return Cannoli.v5_0.Helpers.JsonSerializationHelper.ToJson(i_Obj, i_Encoding);
        }

        /// <summary>
        /// The defaults are fixed in this signature, not in the target's: exceptions are logged and
        /// no retry is made unless the caller asks otherwise.
        /// </summary>
        public static T FromJson<T>(this string i_Str, bool i_LogException = true, bool i_Retry = false, Encoding i_Encoding = null) where T : class
        {
            return Cannoli.v5_0.Helpers.JsonSerializationHelper.FromJson<T>(i_Str, i_LogException, i_Retry, i_Encoding);
        }

        /// <summary>
        /// Takes a UTF-8 flag instead of an Encoding, matching the v5_0 overload that works from a
        /// Type.
        /// </summary>
        public static object FromJson(this string i_Str, Type i_Type, bool i_LogException = true, bool i_Retry = false, bool i_Utf8String = false)
        {
            return Cannoli.v5_0.Helpers.JsonSerializationHelper.FromJson(i_Str, i_Type, i_LogException, i_Retry, i_Utf8String);
        }

        /// <summary>
        /// Unlike FromJson, this list overload does not log exceptions by default. The bool result
        /// and the out list come straight from the v5_0 call.
        /// </summary>
        public static bool TryDeserialize<T>(string i_JsonString, out List<T> i_List, bool i_LogException = false) where T : class
        {
            return Cannoli.v5_0.Helpers.JsonSerializationHelper.TryDeserialize<T>(i_JsonString, out i_List, i_LogException);
        }

        public static bool TryDeserialize<T>(string i_JsonString, out T i_Instance) where T : class
        {
            return Cannoli.v5_0.Helpers.JsonSerializationHelper.TryDeserialize(i_JsonString, out i_Instance);
        }
    }
}
