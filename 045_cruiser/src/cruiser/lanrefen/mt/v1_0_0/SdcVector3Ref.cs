/*
 * Typed reference tagged VECTOR3. Constructors hand SdcRef the tag and a Guid, or forward a string
 * or reference unchanged.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcVector3Ref : cruiser.generated.SdcRef
	{
		/// <summary>
		/// Static instance made from Guid.Empty and the VECTOR3 tag.
		/// </summary>
		public static SdcVector3Ref Empty = new SdcVector3Ref(Guid.Empty);

		public SdcVector3Ref(SdcVector3Ref source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcVector3Ref(String source) : base(source)
		{
		}
		public SdcVector3Ref() : base("VECTOR3", Guid.NewGuid())
		{
		}

		public SdcVector3Ref(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcVector3Ref(Guid source) : base("VECTOR3", source)
		{

		}
	}
}
