/*
 * A parameterless subclass for the designer that creates no container, telemetry client or
 * commands.
 */
namespace Adapter.Service.FolderExplorer.Views.FolderExplorerDetailsView.Design
{
  public class DesignFolderExplorerDetailsViewModel : FolderExplorerDetailsViewModel
  {
    public DesignFolderExplorerDetailsViewModel()
    {

    }
  }
}
