using System.Collections.Generic;
using System.IO;

namespace LanreFen.BlueFire.Core.Services.Serialization
{
    /// <summary>
    /// Reads objects from files, strings and streams.
    /// </summary>
    public interface IReader
    {
        bool TryReadFile<T>(out T data, string fileName) where T : class;
        bool TryDeserialize<T>(string message, out T data);
        bool TryDeserialize<T>(Stream stream, out T data);
    }

    /// <summary>
    /// Writes and reads objects: whole files, files of several entries, strings and streams.
    /// </summary>
    public interface ISerializer : IReader
    {
        bool TryWriteFile(object data, string fileName);
        bool TryReadMultiEntryFile<T>(out List<T> data, string fileName) where T : class;
        bool TrySerialize(object data, out string message);
        bool TrySerialize(object data, Stream stream);
    }

    /// <summary>
    /// Reads one property (such as a header) of the object stored in a file.
    /// </summary>
    public interface IHeaderSerializer
    {
        bool TryReadFileProperty<T1, T2>(out T2 value, string fileName) where T1 : class where T2 : class;
    }

    public interface IBinarySerializer : ISerializer
    {
    }
}
