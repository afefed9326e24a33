/*
 * Typed reference tagged TIME, derived from SdcSimpleMeasureAbstractRef rather than SdcRef
 * directly. Constructors forward a tag with a Guid, a string, or an existing reference.
 */
using System;

namespace cruiser.lanrefen.st.v1_0_0
{
	public class SdcTimeRef : cruiser.lanrefen.rt.v1_0_0.SdcSimpleMeasureAbstractRef
	{
		public static SdcTimeRef Empty = new SdcTimeRef(Guid.Empty);

		/// <summary>
		/// The cast selects the base constructor that takes SdcSimpleMeasureAbstractRef.
		/// </summary>
		public SdcTimeRef(SdcTimeRef source) : base((cruiser.lanrefen.rt.v1_0_0.SdcSimpleMeasureAbstractRef)source)
		{

		}
		public SdcTimeRef(String source) : base(source)
		{
		}
		public SdcTimeRef() : base("TIME", Guid.NewGuid())
		{
		}
		public SdcTimeRef(cruiser.lanrefen.rt.v1_0_0.SdcSimpleMeasureAbstractRef source) : base(source)
		{

		}

		/// <summary>
		/// A plain SdcRef is also accepted and passed to the base unchanged.
		/// </summary>
		public SdcTimeRef(cruiser.generated.SdcRef source) : base(source)
		{

		}
		public SdcTimeRef(Guid source) : base("TIME", source)
		{

		}
	}
}
