using MessagePack;

namespace LanreFen.RA.Infra.Common
{
    /// <summary>
    /// MessagePack (de)serialization with optional LZ4 compression; the flag must be the same on both sides.
    /// Keyed readonly fields (OctreeNode's Center and Radius) are read back too.
    /// (Missing from the code base; written from CollisionStructuresStorageClient.)
    /// </summary>
    public static class MessagePackUtils
    {
        private static readonly MessagePackSerializerOptions Plain =
            MessagePackSerializerOptions.Standard.WithResolver(MessagePack.Resolvers.StandardResolverAllowPrivate.Instance);

        private static MessagePackSerializerOptions Options(bool compress) =>
            compress ? Plain.WithCompression(MessagePackCompression.Lz4BlockArray) : Plain;

        public static byte[] Serialize<T>(T value, bool compress) =>
            MessagePackSerializer.Serialize(value, Options(compress));

        public static T Deserialize<T>(byte[] data, bool compress) =>
            MessagePackSerializer.Deserialize<T>(data, Options(compress));
    }
}
