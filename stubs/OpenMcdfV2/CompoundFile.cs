// The OpenMcdf 2.x reading API that 113_AssemblyInfoSample is written for (CompoundFile, CFStorage, CFStream); only
// OpenMcdf 3.3.0 is served, whose API is another. These names hand the work on to 3.3.0: a compound file opened from
// a stream, its root storage, a named stream, and v2's positional read.
using System.IO;

namespace OpenMcdf
{
    public class CompoundFile
    {
        private readonly RootStorage _root;

        public CompoundFile(Stream stream)
        {
            stream.Position = 0;
            _root = OpenMcdf.RootStorage.Open(stream);
            RootStorage = new CFStorage(_root);
        }

        public CFStorage RootStorage { get; }

        public void Close() => _root.Dispose();
    }

    public class CFStorage
    {
        private readonly Storage _storage;

        internal CFStorage(Storage storage) { _storage = storage; }

        public CFStream GetStream(string streamName) => new CFStream(_storage.OpenStream(streamName));
    }

    public class CFStream
    {
        private readonly CfbStream _stream;

        internal CFStream(CfbStream stream) { _stream = stream; }

        public long Size => _stream.Length;

        /// <summary>Reads count bytes from the stream's position into the start of buffer (v2's positional read).</summary>
        public int Read(byte[] buffer, long position, int count)
        {
            _stream.Position = position;
            int total = 0, n;
            while (total < count && (n = _stream.Read(buffer, total, count - total)) > 0)
                total += n;
            return total;
        }
    }
}
