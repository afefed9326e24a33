namespace ExcelFormReport.Views.ReportSettingsWindow.Design
{
    /// <summary>
    /// Defines a ReportSettingsWindow ViewModel for design time use
    /// </summary>
    public class DesignReportSettingsWindowViewModel : ReportSettingsWindowViewModel
    {
        /// <summary>
        /// Creates a new object of type <see cref="DesignReportSettingsWindowViewModel"/>
        /// </summary>
        public DesignReportSettingsWindowViewModel() : base()
        {
        }
    }
}
