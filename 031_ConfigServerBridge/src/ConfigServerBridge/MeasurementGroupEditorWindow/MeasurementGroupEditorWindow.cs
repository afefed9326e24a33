namespace ConfigServerBridge.MeasurementGroupEditorWindow
{
    using Cannoli.v5_0.Base.Views;

    /// <summary>
    /// Interaction logic for the MeasurementGroupEditorWindow
    /// </summary>
    public partial class MeasurementGroupEditorWindow : WindowViewBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="MeasurementGroupEditorWindow" /> class
        /// </summary>
        public MeasurementGroupEditorWindow() : base(false)
        {
            // The base constructor receives false; what that flag controls is set by
            // WindowViewBase.
            this.InitializeComponent();
        }

        /// <summary>
        /// Gets the type of IViewModel necessary for this class.
        /// </summary>
        /// <returns>IViewModel the type that is expected for this class</returns>
        public override System.Type GetIViewModelType()
        {
            // The base class uses this type to match a view model to the window.
            return typeof(MeasurementGroupEditorWindowViewModel);
        }
    }
}
