/*
 * Reads and writes objects in protobuf format through the process-wide default RuntimeTypeModel,
 * to files, Base64 strings or streams. File and string methods only open or decode the input and
 * then delegate to the stream overloads, which do the actual work and catch and log failures. All
 * methods except multi-entry reading are virtual.
 */
using System;
using System.IO;
using Common.Logging;
using ProtoBuf.Meta;

namespace LanreFen.BlueFire.Core.Services.Serialization.Protobuf
{
    public class ProtobufSerializer : IBinarySerializer
    {
        private ILog _logger;
        private RuntimeTypeModel _typeModel;

        public ProtobufSerializer(ILog logger)
        {
            _logger = logger;
            // RuntimeTypeModel.Default is shared by the whole process, so type registrations made
            // on it elsewhere also apply here.
            _typeModel = RuntimeTypeModel.Default;
        }

        public virtual bool TryReadFile<T>(out T data, string fileName) where T:class
        {
            FileStream stream = null;
            data = null;
            try
            {
                stream = File.Open(fileName, FileMode.Open, FileAccess.Read);
            }
            catch (Exception e)
            {
                _logger.Error($"Failed to open file {fileName} for reading, error:{e.Message}");
                return false;
            }

            var deserialize = TryDeserialize(stream, out data);

            // The file is closed whether or not deserialization succeeded, since the stream
            // overload catches its own exceptions.
            stream.Dispose();
            return deserialize;
        }

        public virtual bool TryDeserialize<T>(string message, out T data)
        {
            data = default;
            MemoryStream stream;
            try
            {
                // Only a malformed Base64 string is caught here; the decoded bytes are read from
                // position zero.
                stream = new MemoryStream(Convert.FromBase64String(message)) {Position = 0};
            }
            catch (FormatException e)
            {
                _logger.Error($"Failed to decode message for {typeof(T)}, error:{e.Message}");
                return false;
            }
            return TryDeserialize(stream, out data);
        }

        public virtual bool TryDeserialize<T>(Stream stream, out T data)
        {
            data = default;
            try
            {
                // Reads from the stream's current position; TryReadFile and the string overload
                // both pass streams positioned at zero.
                data = (T) _typeModel.Deserialize(stream, null, typeof(T));
            }
            catch (Exception e)
            {
                _logger.Error($"Failed to deserialize {typeof(T)}, error:{e.Message}");
                return false;
            }

            return true;
        }

        public virtual bool TryWriteFile(object data, string fileName)
        {
            FileStream stream = null;
            try
            {
                stream = File.Open(fileName, FileMode.Create, FileAccess.Write);
            }
            catch (Exception e)
            {
                _logger.Error($"Failed to open file {fileName} for writing, error:{e.Message}");
                return false;
            }

            var serialized = TrySerialize(data, stream);
            // Runs after a failed serialization too; the file, created empty or truncated by
            // FileMode.Create, then keeps whatever was written.
            stream.Flush(true);
            stream.Dispose();
            return serialized;
        }

        public virtual bool TrySerialize(object data, out string message)
        {
            message = string.Empty;
            var stream = new MemoryStream();
            if (TrySerialize(data, stream) == false)
                return false;
            stream.Position = 0;
            // GetBuffer returns the stream's whole internal array, which can be longer than the
            // data, so only the first Length bytes are encoded.
            message = Convert.ToBase64String(stream.GetBuffer(), 0, (int)stream.Length);
            return true;
        }

        public virtual bool TrySerialize(object data, Stream stream)
        {
            try
            {
                _typeModel.Serialize(stream, data);
            }
            catch (Exception e)
            {
                _logger.Error($"Failed to serialize {data.ToString()}, error:{e.Message}");
                return false;
            }

            return true;
        }

        public bool TryReadMultiEntryFile<T>(out System.Collections.Generic.List<T> data, string fileName) where T : class
        {
            throw new NotSupportedException();
        }
    }
}
