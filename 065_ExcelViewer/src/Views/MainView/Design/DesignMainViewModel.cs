/*
 * View model subclass with a parameterless constructor and no extra behaviour, for design-time
 * use.
 */
namespace ExcelViewer.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		public DesignMainViewModel()
        {
		}
        #endregion
    }
}
