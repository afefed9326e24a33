/*
 * Extension methods that turn any reference-type object into a byte array, back again, or into a
 * copy, each forwarding unchanged to the v5_0 BinarySerializationHelper. Because Serialize and
 * GetClone extend every class, they appear on all reference types wherever this namespace is
 * imported.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Cannoli.Infrastructure
{
    [Obsolete("Use Cannoli.v5_0.Helpers.BinarySerializationHelper instead", false)]
    public static class BinarySerializationHelper
    {
        public static byte[] Serialize<T>(this T toSerialize) where T : class
        {
            return Cannoli.v5_0.Helpers.BinarySerializationHelper.Serialize(toSerialize);
        }

        public static T Deserialize<T>(this byte[] obj) where T : class
        {
            return Cannoli.v5_0.Helpers.BinarySerializationHelper.Deserialize<T>(obj);
        }

        public static T GetClone<T>(this T toClone) where T : class
        {
            return Cannoli.v5_0.Helpers.BinarySerializationHelper.GetClone(toClone);
        }
    }
}
