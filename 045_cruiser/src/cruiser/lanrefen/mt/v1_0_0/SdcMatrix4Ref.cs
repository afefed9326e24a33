/*
 * Typed reference tagged MATRIX4. Constructors forward to SdcRef, either pairing that tag with a
 * Guid or passing a string or reference through.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcMatrix4Ref : cruiser.generated.SdcRef
	{
		/// <summary>
		/// Shared instance holding the tag with Guid.Empty.
		/// </summary>
		public static SdcMatrix4Ref Empty = new SdcMatrix4Ref(Guid.Empty);

		public SdcMatrix4Ref(SdcMatrix4Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcMatrix4Ref(String source) : base(source)
		{
		}
		public SdcMatrix4Ref() : base("MATRIX4", Guid.NewGuid())
		{
		}

		public SdcMatrix4Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcMatrix4Ref(Guid source) : base("MATRIX4", source)
		{

		}
	}
}
