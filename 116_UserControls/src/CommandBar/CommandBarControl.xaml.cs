using System.Windows;

using UserControls.BaseView;

namespace UserControls.CommandBar
{
    public sealed partial class CommandBarControl : ViewControlBase
    {
        /// <summary>
        /// Refresh button is visible in component. In or out of component from viewmodel
        /// </summary>
        public bool? VisibilityRefresh { get; set; }
        /// <summary>
        /// Import button is visible in component. In or out of component from viewmodel
        /// </summary>
        public bool? VisibilityImport { get; set; }
        /// <summary>
        /// Export button is visible in component. In or out of component from viewmodel
        /// </summary>
        public bool? VisibilityExport { get; set; }
        /// <summary>
        /// Delete button is visible in component. In or out of component from viewmodel
        /// </summary>
        public bool? VisibilityDelete { get; set; }
        /// <summary>
        /// Delete all button is visible in component. In or out of component from viewmodel
        /// </summary>
        public bool? VisibilityDeleteAll { get; set; }
        /// <summary>
        /// Get button is visible in component.
        /// </summary>
        public bool? VisibilityGet { get; set; }
        /// <summary>
        /// Put button is visible in component.
        /// </summary>
        public bool? VisibilityPut { get; set; }
        /// <summary>
        /// The visibility settings are applied on Loaded, not in the constructor. XAML attribute
        /// values are assigned after the constructor runs, so they are only readable by Loaded.
        /// </summary>
        public CommandBarControl()
        {
            this.InitializeComponent();
            this.Loaded += this.CommandBarControl_Loaded;
        }
        /// <summary>
        /// Only the values that were set are applied. A null leaves the view model default, which
        /// is visible.
        /// </summary>
        private void CommandBarControl_Loaded(object sender, RoutedEventArgs e)
        {
            if (this.DataContext is CommandBarControlViewModel cbcvm)
            {
                if (this.VisibilityRefresh.HasValue)
                    cbcvm.VisibilityRefresh = this.VisibilityRefresh.Value;
                if (this.VisibilityImport.HasValue)
                    cbcvm.VisibilityImport = this.VisibilityImport.Value;
                if (this.VisibilityExport.HasValue)
                    cbcvm.VisibilityExport = this.VisibilityExport.Value;
                if (this.VisibilityDelete.HasValue)
                    cbcvm.VisibilityDelete = this.VisibilityDelete.Value;
                if (this.VisibilityDeleteAll.HasValue)
                    cbcvm.VisibilityDeleteAll = this.VisibilityDeleteAll.Value;
                if (this.VisibilityGet.HasValue)
                    cbcvm.VisibilityGet = this.VisibilityGet.Value;
                if (this.VisibilityPut.HasValue)
                    cbcvm.VisibilityPut = this.VisibilityPut.Value;
            }
        }
    }
}
