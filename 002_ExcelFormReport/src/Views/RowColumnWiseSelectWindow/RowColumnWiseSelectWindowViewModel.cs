/*
 * Empty view model for the row-or-column choice window, adding nothing to its
 * NotifyPropertyViewModel base.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace ExcelFormReport.Views.RowColumnWiseSelectWindow
{
    /// <summary>
    /// RowColumnWiseSelectWindowViewModel configuration
    /// </summary>
    public class RowColumnWiseSelectWindowViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Only runs the base constructor.
        /// </summary>
        public RowColumnWiseSelectWindowViewModel()
            : base()
        {
        }
    }
}
