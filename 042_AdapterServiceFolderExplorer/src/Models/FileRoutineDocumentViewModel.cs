/*
 * Wraps one linked document for display. The constructor records whether the process runs as an
 * administrator, builds the document from the path, and requests a 30 by 30 thumbnail of the file.
 */
using System.Security.Principal;
using System.Windows.Media.Imaging;
using Adapter.Service.FolderExplorer.Helpers;
using Cannoli.Services.Services;
using Cannoli.v5_0.Base.ViewModels.Dynamic;

namespace Adapter.Service.FolderExplorer.Models
{
  public class FileRoutineDocumentViewModel : DynamicViewModelBase
  {
    public FileRoutineDocument Document
    {
      get => Get<FileRoutineDocument>();
      set => Set(value);
    }
    public bool IsRunAsAdministrator
    {
      get => Get<bool>();
      set => Set(value);
    }
    public BitmapImage Thumbnail
    {
      get => Get<BitmapImage>();
      set => Set(value);
    }

    /// <summary>
    /// Returns true only when the current Windows identity's token is in the built-in
    /// Administrators role; under UAC a non-elevated process reports false.
    /// </summary>
    public bool InitializeIsRunAsAdmininistrator()
    {
      var principal = new WindowsPrincipal(WindowsIdentity.GetCurrent());
      return principal.IsInRole(WindowsBuiltInRole.Administrator);
    }

    public FileRoutineDocumentViewModel(string i_FilePath)
    {
      IsRunAsAdministrator = InitializeIsRunAsAdmininistrator();
      Document = new FileRoutineDocument(i_FilePath);

      // The thumbnail is created through RunOnUi because a BitmapImage belongs to the thread that
      // creates it.
      WindowService.RunOnUi(() => Thumbnail = WindowsThumbnailProvider.GetThumbnailBitmapImage(i_FilePath, 30, 30, ThumbnailOptions.None));
    }
  }
}
