/*
 * Typed reference tagged RANGE1. Its constructors forward to SdcRef with that tag and a Guid, or
 * with a string or reference unchanged.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcRange1Ref : cruiser.generated.SdcRef
	{
		public static SdcRange1Ref Empty = new SdcRange1Ref(Guid.Empty);

		public SdcRange1Ref(SdcRange1Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcRange1Ref(String source) : base(source)
		{
		}
		/// <summary>
		/// A fresh Guid is drawn on each call.
		/// </summary>
		public SdcRange1Ref() : base("RANGE1", Guid.NewGuid())
		{
		}

		public SdcRange1Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcRange1Ref(Guid source) : base("RANGE1", source)
		{

		}
	}
}
