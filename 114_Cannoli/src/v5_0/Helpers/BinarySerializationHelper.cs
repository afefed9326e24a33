/*
 * Extension methods that turn class instances into DataContractSerializer XML bytes, read them
 * back, and deep-copy an object by writing and re-reading it through one in-memory stream.
 */
using System;
using System.IO;
using System.Runtime.Serialization;

namespace Cannoli.v5_0.Helpers
{
    public static class BinarySerializationHelper
    {
        public static Byte[] Serialize<T>(
          this T i_ToSerialize)
              where T : class
        {
            // A null input, or a type without the [Serializable] flag, yields null instead of
            // bytes. The check uses the runtime type, but the serializer below is built for the
            // declared T.
            if (i_ToSerialize != null && i_ToSerialize.GetType().IsSerializable)
            {
                var serializer = new DataContractSerializer(typeof(T));
                using (var memoryStream = new MemoryStream())
                {
                    serializer.WriteObject(memoryStream, i_ToSerialize);
                    return memoryStream.ToArray();
                }
            }
            return null;
        }

        public static T Deserialize<T>(
          this Byte[] i_Obj)
          where T : class
        {
            using (var memoryStream = new MemoryStream(i_Obj))
            {
                var serializer = new DataContractSerializer(typeof(T));
                return serializer.ReadObject(memoryStream) as T;
            }
        }

        public static T GetClone<T>(this T i_ToClone)
             where T : class
        {
            if (i_ToClone != null && i_ToClone.GetType().IsSerializable)
            {
                var serializer = new DataContractSerializer(i_ToClone.GetType());
                using (var memoryStream = new MemoryStream())
                {
                    serializer.WriteObject(memoryStream, i_ToClone);
                    memoryStream.Flush();
                    // Writing leaves the position at the end, so the stream is rewound to let
                    // ReadObject parse the bytes just written.
                    memoryStream.Position = 0;
                    return serializer.ReadObject(memoryStream) as T;
                }
            }

            return null;
        }
    }
}
