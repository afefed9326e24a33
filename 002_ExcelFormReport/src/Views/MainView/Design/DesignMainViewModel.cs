using ExcelFormReport.Models;

namespace ExcelFormReport.Views.MainView.Design
{
    /// <summary>
    /// Design ViewModel
    /// </summary>
    public class DesignMainViewModel : MainViewModel
    {
        /// <summary>
        /// Ctor for design window
        /// </summary>
        public DesignMainViewModel()
             : base(null)
        {
        }
    }
}
