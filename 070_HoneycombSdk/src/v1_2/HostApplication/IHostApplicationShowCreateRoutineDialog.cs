namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationShowCreateRoutineDialog : IHostApplication
    {
        /// <summary>
        /// Check this before calling ShowCreateRoutineDialog.
        /// </summary>
        bool CanShowCreateRoutineDialog { get; }

        /// <summary>
        /// Show the create routine dialog
        /// </summary>
        /// <returns>true is the dialog was successfully showed</returns>
        bool ShowCreateRoutineDialog(System.Nullable<System.Threading.CancellationToken> i_CancellationToken = default(System.Threading.CancellationToken?), System.IProgress<Honeycomb.Sdk.v1_0.Adapter.Application.Progress.IProgressProvider> i_Progress = null);
    }
}
