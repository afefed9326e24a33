/*
 * Pairs a position with a direction vector, both ManagedPoint3 references. The references are
 * stored as given, so one ManagedPoint3 can serve as both position and vector.
 */
namespace PcDmisViewModels.ManagedThicknessGage
{
	public class ManagedPoint
	{
		private ManagedPoint3 point;

		private ManagedPoint3 vector;

		public ManagedPoint(ManagedPoint3 point, ManagedPoint3 vector)
		{
			this.point = point;
			this.vector = vector;
		}

		public unsafe ManagedPoint3 Point
		{
			get
			{
				return this.point;
			}
			set
			{
				this.point = value;
			}
		}

		public unsafe ManagedPoint3 Vector
		{
			get
			{
				return this.vector;
			}
			set
			{
				this.vector = value;
			}
		}
	}
}
