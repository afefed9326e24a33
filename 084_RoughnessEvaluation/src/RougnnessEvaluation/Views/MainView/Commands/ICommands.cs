namespace RougnnessEvaluation.Library
{
    using Cannoli.v4_0.Commands;

    // The export commands of the main dialog (wired to the view model by Wire).
    public interface IExportCommand : IRelayCanExecuteParamCommand<object> { }
    public interface IBrowseExportFolderCommand : IRelayCanExecuteParamCommand<object> { }
}

namespace RougnnessEvaluation.Models.Enums
{
    /// <summary>
    /// The dialog's profile export choice (its ProfileExportFormat index): none, text, profile format.
    /// </summary>
    public static class ExportFileFormatEnum
    {
        public const int No = 0;
        public const int Txt = 1;
        public const int Profile = 2;
    }
}
