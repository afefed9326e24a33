using Cannoli.v5_0.Base.Views;
using Honeycomb.Sdk.v1_0.Adapter.View;
using System;

namespace Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView
{
    /// <summary>
    /// Interaction logic for EmbeddedTemplateDetailsView.xaml
    /// </summary>
    public partial class EmbeddedTemplateDetailsView : ViewBase, IView
    {
        /// <summary>
        /// Code-behind only. All behaviour lives in EmbeddedTemplateDetailsViewModel.
        /// </summary>
        public EmbeddedTemplateDetailsView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// This method returns the Type of which view this is associated with
        /// </summary>
        /// <returns>The Type of which view this is associated with</returns>
        public override Type GetIViewModelType() => typeof(EmbeddedTemplateDetailsViewModel);
    }
}
