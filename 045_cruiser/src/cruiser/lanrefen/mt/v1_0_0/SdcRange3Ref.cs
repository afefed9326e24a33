/*
 * Typed reference tagged RANGE3. Each constructor delegates to SdcRef, supplying the tag with a
 * Guid or a string or reference.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcRange3Ref : cruiser.generated.SdcRef
	{
		public static SdcRange3Ref Empty = new SdcRange3Ref(Guid.Empty);

		public SdcRange3Ref(SdcRange3Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcRange3Ref(String source) : base(source)
		{
		}
		public SdcRange3Ref() : base("RANGE3", Guid.NewGuid())
		{
		}

		public SdcRange3Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcRange3Ref(Guid source) : base("RANGE3", source)
		{

		}
	}
}
