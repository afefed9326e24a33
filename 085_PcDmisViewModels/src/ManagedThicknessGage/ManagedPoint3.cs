/*
 * A mutable holder for three double coordinates. The constructor sets all three, and each property
 * reads or writes its own field with no validation or change notification.
 */
namespace PcDmisViewModels.ManagedThicknessGage
{
	public class ManagedPoint3
	{
		private double x;

		private double y;

		private double z;

		public ManagedPoint3(double x, double y, double z)
		{
			this.x = x;
			this.y = y;
			this.z = z;
		}

		public unsafe double X
		{
			get
			{
				return this.x;
			}
			set
			{
				this.x = value;
			}
		}

		public unsafe double Y
		{
			get
			{
				return this.y;
			}
			set
			{
				this.y = value;
			}
		}

		public unsafe double Z
		{
			get
			{
				return this.z;
			}
			set
			{
				this.z = value;
			}
		}
	}
}
