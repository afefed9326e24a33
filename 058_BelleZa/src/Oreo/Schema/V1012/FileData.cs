/*
 * Provides two plain holders for a stored file's revision, name, content type and bytes. One
 * identifies the file by an Sdc__Ref, the other by a string.
 */
using System.Runtime.CompilerServices;
using BelleZa.SdcSchema.lanrefen.generated;

namespace Oreo.Schema.V1012
{
    public class FileData
    {
        public Sdc__Ref Id;
        public string Rev;
        public string Name;
        public string ContentType;
        public byte[] Content;
    }

    public class FileDataStringIdentifier
    {
        public string Identifier;
        public string Rev;
        public string Name;
        public string ContentType;
        public byte[] Content;
    }
}
