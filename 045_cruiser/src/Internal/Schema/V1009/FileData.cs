/*
 * Two plain holders for a stored file's revision, name, content type and bytes, one keyed by an
 * SdcRef and one by a string.
 */
using cruiser.generated;

namespace Internal.Schema.V1009
{
	public class FileData
	{
		public SdcRef Id;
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
