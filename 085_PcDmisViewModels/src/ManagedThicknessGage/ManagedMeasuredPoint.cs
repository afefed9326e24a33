/*
 * Holds a nominal and an actual ManagedPoint for one measurement as two mutable references. The
 * constructor and the setters store the given objects as they are, without copying them or
 * checking them for null.
 */
namespace PcDmisViewModels.ManagedThicknessGage
{
	public class ManagedMeasuredPoint
	{
		private ManagedPoint nominal;

		private ManagedPoint actual;

		public ManagedMeasuredPoint(ManagedPoint nominal, ManagedPoint actual)
		{
			this.nominal = nominal;
			this.actual = actual;
		}

		public unsafe ManagedPoint Nominal
		{
			get
			{
				return this.nominal;
			}
			set
			{
				this.nominal = value;
			}
		}

		public unsafe ManagedPoint Actual
		{
			get
			{
				return this.actual;
			}
			set
			{
				this.actual = value;
			}
		}
	}
}
