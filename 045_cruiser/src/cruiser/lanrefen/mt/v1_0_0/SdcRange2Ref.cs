/*
 * Typed reference tagged RANGE2. Constructors give SdcRef the tag with a Guid, or forward a string
 * or existing reference untouched.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcRange2Ref : cruiser.generated.SdcRef
	{
		/// <summary>
		/// Static instance built from Guid.Empty with the RANGE2 tag.
		/// </summary>
		public static SdcRange2Ref Empty = new SdcRange2Ref(Guid.Empty);

		public SdcRange2Ref(SdcRange2Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcRange2Ref(String source) : base(source)
		{
		}
		public SdcRange2Ref() : base("RANGE2", Guid.NewGuid())
		{
		}

		public SdcRange2Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcRange2Ref(Guid source) : base("RANGE2", source)
		{

		}
	}
}
