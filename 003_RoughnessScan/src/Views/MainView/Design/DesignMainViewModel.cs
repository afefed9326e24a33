/*
 * Gives a MainViewModel subclass that can be created without arguments by passing null to the
 * base.
 */
namespace RoughnessScan.Views.MainView.Design
{
	public class DesignMainViewModel : MainViewModel
	{
		public DesignMainViewModel() : base(null)
		{
		}
	}
}
