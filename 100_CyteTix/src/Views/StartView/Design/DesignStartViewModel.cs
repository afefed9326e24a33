namespace CyteTix.Views.StartView.Design
{
	/// <summary>
	/// Class DesignStartViewModel.
	/// </summary>
	public class DesignStartViewModel : StartViewModel
	{
	}
}
