/*
 * Typed reference tagged QUATERNION. Constructors pass SdcRef either the tag plus a Guid, or a
 * string or other reference as given.
 */
using System;

namespace cruiser.lanrefen.mt.v1_0_0
{
	public class SdcQuaternionRef : cruiser.generated.SdcRef
	{
		public static SdcQuaternionRef Empty = new SdcQuaternionRef(Guid.Empty);

		/// <summary>
		/// The cast selects the SdcRef copy constructor of the base class.
		/// </summary>
		public SdcQuaternionRef(SdcQuaternionRef source) : base((cruiser.generated.SdcRef)source)
		{

		}
		public SdcQuaternionRef(String source) : base(source)
		{
		}
		public SdcQuaternionRef() : base("QUATERNION", Guid.NewGuid())
		{
		}

		public SdcQuaternionRef(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcQuaternionRef(Guid source) : base("QUATERNION", source)
		{

		}
	}
}
