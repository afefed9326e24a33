namespace ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow.Design
{
    /// <summary>
    /// Design time view model for the DesignClearanceCubeSettingsWindowViewModel.
    /// </summary>
    public class DesignClearanceCubeSettingsWindowViewModel : ClearanceCubeSettingsWindowViewModel
    {
        /// <summary>
        /// Passing a null service leaves the base constructor without a service to set Locked on.
        /// </summary>
        public DesignClearanceCubeSettingsWindowViewModel() : base(null)
        {
        }
    }
}
