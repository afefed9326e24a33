/*
 * Implements the serializer interface with BinaryFormatter, writing objects to files, to Base64
 * strings or to caller streams and reading them back. Each call builds a fresh formatter, catches
 * any exception, logs it and reports failure through a false return. The Base64 and stream methods
 * pair up: TrySerialize output can be passed to the TryDeserialize overload of the same kind.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Formatters;
using System.Runtime.Serialization.Formatters.Binary;
using Common.Logging;

namespace LanreFen.BlueFire.Core.Services.Serialization.Binary
{
    public class BinarySerializationService : ISerializer
    {
        private readonly ILog _logger;

        public BinarySerializationService(ILog logger)
        {
            _logger = logger;
        }

        private BinaryFormatter GetSerializer()
        {
            var binaryFormatter = new BinaryFormatter();

            return binaryFormatter;
        }

        public bool TryWriteFile(object data, string fileName)
        {
            try
            {
                // FileMode.Create truncates an existing file, and Flush(true) also asks the
                // operating system to write its buffers to disk before the stream is closed.
                using (var fileStream = File.Open(fileName, FileMode.Create, FileAccess.Write))
                {
                    GetSerializer().Serialize(fileStream, data);
                    fileStream.Flush(true);
                }
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File serialization failed"), e);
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
                {
                    // The 'as' cast turns an object of another type into null, which the check
                    // below reports as a failure.
                    data = GetSerializer().Deserialize(fileStream) as T;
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

        public bool TryReadMultiEntryFile<T>(out System.Collections.Generic.List<T> data, string fileName) where T : class
        {
            // Not supported here; the call throws instead of returning false.
            throw new NotSupportedException();
        }

        public bool TrySerialize(object data, out string message)
        {
            message = null;
            try
            {
                using (var memoryStream = new MemoryStream())
                {
                    GetSerializer().Serialize(memoryStream, data);
                    memoryStream.Flush();
                    memoryStream.Position = 0;
                    // ToArray copies the whole stream content, so the string holds every
                    // serialized byte regardless of the stream position.
                    message = Convert.ToBase64String(memoryStream.ToArray());
                    return true;
                }
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File serialization failed"), e);
                return false;
            }
        }

        public bool TrySerialize(object data, Stream stream)
        {
            try
            {
                GetSerializer().Serialize(stream, data);
                stream.Flush();
                // Rewinds so the caller can read the bytes straight back; on a stream that cannot
                // seek this throws, and the method returns false after the data has already been
                // written.
                stream.Position = 0;
                return true;
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File serialization failed"), e);
                return false;
            }
        }

        public bool TryDeserialize<T>(string message, out T data)
        {
            data = default(T);
            try
            {
                using (var memoryStream = new MemoryStream(Convert.FromBase64String(message)))
                {
                    memoryStream.Seek(0, SeekOrigin.Begin);
                    // Unlike TryReadFile, a payload of another type throws InvalidCastException
                    // here, which is caught below.
                    data = (T)GetSerializer().Deserialize(memoryStream);
                    return true;
                }
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File deserialization failed"), e);
                return false;
            }
        }

        public bool TryDeserialize<T>(Stream stream, out T data)
        {
            data = default(T);
            try
            {
                // Reads from the start of the stream whatever its current position, so the stream
                // must be seekable.
                stream.Seek(0, SeekOrigin.Begin);
                data = (T)GetSerializer().Deserialize(stream);
                return true;
            }
            catch (Exception e)
            {
                _logger.Error(f => f.Invoke($"File deserialization failed"), e);
                return false;
            }
        }
    }
}
