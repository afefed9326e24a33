/*
 * Typed reference tagged TIMESTAMP. Constructors forward to SdcRef using the tag with a Guid, or
 * with a string or reference as given.
 */
using System;

namespace cruiser.lanrefen.st.v1_0_0
{
	public class SdcTimestampRef : cruiser.generated.SdcRef
	{
		public static SdcTimestampRef Empty = new SdcTimestampRef(Guid.Empty);

		public SdcTimestampRef(SdcTimestampRef source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcTimestampRef(String source) : base(source)
		{
		}
		/// <summary>
		/// Each call gets its own Guid.
		/// </summary>
		public SdcTimestampRef() : base("TIMESTAMP", Guid.NewGuid())
		{
		}

		public SdcTimestampRef(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcTimestampRef(Guid source) : base("TIMESTAMP", source)
		{

		}
	}
}
