namespace Adapter.Service.NewTemplate.Views.NewTemplateWindow.Design
{
    /// <summary>
    /// This is the design time model that is connected to the NewTemplateWindowViewModel for viewing purposes at design time.
    /// </summary>
    public class DesignNewTemplateWindowViewModel : NewTemplateWindowViewModel
    {
        /// <summary>
        /// Design time construtor
        /// </summary>
        public DesignNewTemplateWindowViewModel()
        {
        }
    }
}
