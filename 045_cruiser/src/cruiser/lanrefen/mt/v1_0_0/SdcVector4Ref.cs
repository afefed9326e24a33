/*
 * Typed reference tagged VECTOR4. Each constructor delegates to SdcRef with the tag and a Guid, or
 * with a string or reference.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcVector4Ref : cruiser.generated.SdcRef
	{
		public static SdcVector4Ref Empty = new SdcVector4Ref(Guid.Empty);

		public SdcVector4Ref(SdcVector4Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcVector4Ref(String source) : base(source)
		{
		}
		public SdcVector4Ref() : base("VECTOR4", Guid.NewGuid())
		{
		}

		public SdcVector4Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcVector4Ref(Guid source) : base("VECTOR4", source)
		{

		}
	}
}
