namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationShowOpenRoutineDialog : IHostApplication
    {
        /// <summary>
        /// Check this before calling ShowOpenRoutineDialog.
        /// </summary>
        bool CanShowOpenRoutineDialog { get; }

        /// <summary>
        /// Show the open routine dialog
        /// </summary>
        /// <returns>true is the dialog was successfully showed</returns>
        bool ShowOpenRoutineDialog(System.Nullable<System.Threading.CancellationToken> i_CancellationToken = default(System.Threading.CancellationToken?), System.IProgress<Honeycomb.Sdk.v1_0.Adapter.Application.Progress.IProgressProvider> i_Progress = null);
    }
}
