/*
 * Typed reference tagged RANGE4. Constructors forward to SdcRef using that tag with a Guid, or
 * pass a string or reference on.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcRange4Ref : cruiser.generated.SdcRef
	{
		public static SdcRange4Ref Empty = new SdcRange4Ref(Guid.Empty);

		public SdcRange4Ref(SdcRange4Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		/// <summary>
		/// The string goes to SdcRef unchanged and is not checked here.
		/// </summary>
		public SdcRange4Ref(String source) : base(source)
		{
		}
		public SdcRange4Ref() : base("RANGE4", Guid.NewGuid())
		{
		}

		public SdcRange4Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcRange4Ref(Guid source) : base("RANGE4", source)
		{

		}
	}
}
