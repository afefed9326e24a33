/*
 * Typed reference tagged VECTOR2. Constructors forward to SdcRef, pairing the tag with a Guid or
 * passing a string or reference through.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcVector2Ref : cruiser.generated.SdcRef
	{
		public static SdcVector2Ref Empty = new SdcVector2Ref(Guid.Empty);

		public SdcVector2Ref(SdcVector2Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcVector2Ref(String source) : base(source)
		{
		}
		/// <summary>
		/// A new Guid is generated on every call.
		/// </summary>
		public SdcVector2Ref() : base("VECTOR2", Guid.NewGuid())
		{
		}

		public SdcVector2Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcVector2Ref(Guid source) : base("VECTOR2", source)
		{

		}
	}
}
