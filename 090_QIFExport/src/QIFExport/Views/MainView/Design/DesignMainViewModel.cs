namespace QIFExport.Views.MainView.Design
{
    /// <summary>
    /// Design-time data context for the XAML designer, built with no owner command.
    /// </summary>
    public class DesignMainViewModel : MainViewModel
    {
        #region Contructor Definition
        /// <summary>
        /// Default constructor. Initialize properties in this constructor.
        /// </summary>
        public DesignMainViewModel()
            : base(null)
        {
        }
        #endregion
    }
}
