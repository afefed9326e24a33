using Cannoli.v5_0.Base.Views;
using System;

namespace Adapter.Service.NewTemplate.Views.NewTemplateWindow
{
    /// <summary>
    /// Interaction logic for NewTemplateWindow.xaml
    /// </summary>
    public partial class NewTemplateWindow : WindowViewBase
    {
        /// <summary>
        /// Passes false to the window base. The window's code-behind only wires up XAML and names
        /// its view model type.
        /// </summary>
        public NewTemplateWindow() : base(false)
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// This method returns the Type of which view this is associated with
        /// </summary>
        /// <returns>The Type of which view this is associated with</returns>
        public override Type GetIViewModelType() => typeof(NewTemplateWindowViewModel);
    }
}
