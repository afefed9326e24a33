namespace Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView.Design
{
    /// <summary>
    /// This is the design time model that is connected to the EmbeddedTemplateDetailsViewModel for viewing purposes at design time.
    /// </summary>
    public class DesignEmbeddedTemplateDetailsViewModel : EmbeddedTemplateDetailsViewModel
    {
        /// <summary>
        /// Design time construtor
        /// </summary>
        public DesignEmbeddedTemplateDetailsViewModel()
        {
        }
    }
}
