namespace ExcelFormReport.Views.RowColumnWiseSelectWindow.Design
{
    /// <summary>
    /// Defines a RowColumnWiseSelectWindow ViewModel for design time use
    /// </summary>
    public class DesignRowColumnWiseSelectWindowViewModel : RowColumnWiseSelectWindowViewModel
    {
        /// <summary>
        /// Creates a new object of type <see cref="DesignRowColumnWiseSelectWindowViewModel"/>
        /// </summary>
        public DesignRowColumnWiseSelectWindowViewModel() : base()
        {
        }
    }
}
