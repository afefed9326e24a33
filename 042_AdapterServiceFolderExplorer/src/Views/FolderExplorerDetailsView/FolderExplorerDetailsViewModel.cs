/*
 * Drives the details pane for a selected measurement routine node. SelectedItem stores the node,
 * finds and caches the embedded preview host on first use, reloads the preview with the node's
 * file and rebuilds PreExecutionFiles from its IFileRoutineDocument items. The add and remove
 * commands change both the node's linked documents and that list, and they only act in an
 * administrator process. The thumbnail command captures the preview window's screen area to a
 * temporary JPEG and sends it through the parent service's IServiceThumbnailUpdate. Only the
 * constructor taking a container creates the commands and sets Container.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.Threading;
using System.Windows;
using Adapter.Service.FolderExplorer.Models;
using Adapter.Service.FolderExplorer.Properties;
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_2.Analytics;
using Microsoft.Win32;
using Point = System.Drawing.Point;
using Rectangle = System.Drawing.Rectangle;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerDetailsView
{
  public class FolderExplorerDetailsViewModel : DynamicStatusViewModelBase
  {
    /// <summary>
    /// The field order matches the Win32 RECT layout so GetWindowRect can fill the struct by
    /// reference. The fields are readonly to managed code but are written by the native call.
    /// </summary>
    struct Rect
    {
      public readonly int Left;
      public readonly int Top;
      public readonly int Right;
      public readonly int Bottom;
    }
    private static readonly NLog.Logger _logger = NLog.LogManager.GetCurrentClassLogger();
    /// <summary>
    /// Stays null until SelectedItem first finds the host, and is reused afterwards.
    /// </summary>
    private PreviewHost _previewHostObj = null;
    private readonly ITelemetryClient _telemetryClient;

    /// <summary>
    /// Fills the rectangle with the window's bounds in screen coordinates, which CopyFromScreen
    /// below expects.
    /// </summary>
    [DllImport("user32.dll")]
    private static extern IntPtr GetWindowRect(IntPtr i_HWnd, ref Rect i_Rect);

    #region Properties
    private IHoneycombContainer Container { get; }
    public RelayCommand AddFileCommand { get; set; }
    public RelayCommand SetThumbnailCommand { get; set; }
    public RelayCommand<FileRoutineDocumentViewModel> RemoveFileCommand { get; set; }
    public MeasurementRoutineFileNode MeasurementRoutine
    {
      get => Get<MeasurementRoutineFileNode>();
      set
      {
        // AddFileCommand's can-execute reads this property, so it is re-queried whenever Set
        // returns true.
        if (Set(value))
        {
          AddFileCommand.RaiseCanExecuteChanged();        
        }
      }
    }

    public bool IsRunAsAdministrator
    {
      get => Get<bool>();
      set => Set(value);
    }
    public ObservableCollection<FileRoutineDocumentViewModel> PreExecutionFiles
    {
      get => Get<ObservableCollection<FileRoutineDocumentViewModel>>();
      set => Set(value);
    }

    #endregion

    public FolderExplorerDetailsViewModel(ITelemetryClient i_TelemetryClient)
    {
      _telemetryClient = i_TelemetryClient;
    }

    public FolderExplorerDetailsViewModel() { }

    public FolderExplorerDetailsViewModel(IHoneycombContainer i_Container, ITelemetryClient i_TelemetryClient)
    {
      Container = i_Container;
      _telemetryClient = i_TelemetryClient;

      // Add is enabled only while a routine is selected. The administrator check runs inside the
      // handler, so a click from a non-admin process does nothing.
      AddFileCommand = new RelayCommand(
        OnAddFileCommand,
        () => MeasurementRoutine != null
      );

      SetThumbnailCommand = new RelayCommand(OnSetThumbnailCommand);

      // Always enabled; the administrator check runs inside the handler.
      RemoveFileCommand = new RelayCommand<FileRoutineDocumentViewModel>(
        OnRemoveCommand,
        i_File => true
      );

      IsRunAsAdministrator = InitializeIsRunAsAdministrator();
    }

    private async void OnSetThumbnailCommand()
    {
      var thumbnailService = MeasurementRoutine?.ParentService as IServiceThumbnailUpdate;
      // Needs a parent service that supports thumbnail updates and a preview host found by an
      // earlier SelectedItem; otherwise nothing happens.
      if (thumbnailService == null || _previewHostObj == null) { return; }

      var windowRect = new Rect();
      GetWindowRect(_previewHostObj.Handle, ref windowRect);
      // Width and height come from the edges, so Left 100 and Right 420 give a width of 320.
      var bounds = new Rectangle(windowRect.Left, windowRect.Top, windowRect.Right - windowRect.Left, windowRect.Bottom - windowRect.Top);
      var bitmap = new Bitmap(bounds.Width, bounds.Height);
      using (var graphics = Graphics.FromImage(bitmap))
      {
        // Copies whatever is on screen in that area, so anything overlapping the preview window is
        // captured too.
        graphics.CopyFromScreen(new Point(bounds.Left, bounds.Top), Point.Empty, bounds.Size);
      }

      // The temp file is named after the routine, so Part.prg becomes Part.jpg in the temp folder.
      var imagePath = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(MeasurementRoutine.FileInfo.FullName) + ".jpg");
      try
      {
        bitmap.Save(imagePath, ImageFormat.Jpeg);
      }
      catch (Exception e)
      {
        _logger.Error(e.Message, e);
        return;
      }

      try
      {
        await thumbnailService.UpdateThumbnail(Container.SecurityTokens, MeasurementRoutine, imagePath);
        _telemetryClient.TrackEvent("ThumbnailChangedEvent");
        // The temp image is deleted only after the upload and the telemetry call succeed; on
        // failure it stays in the temp folder.
        File.Delete(imagePath);
      }
      catch (Exception e)
      {
        _logger.Error(e.Message, e);
      }
    }

    private void OnRemoveCommand(FileRoutineDocumentViewModel i_Obj)
    {
      if (!IsRunAsAdministrator) { return; }
      // The entry is removed from the list and then from the node. The node matches by the
      // document's FilePath and rewrites its stored list.
      PreExecutionFiles.Remove(i_Obj);
      MeasurementRoutine.RemoveFileItem(i_Obj.Document.FilePath);
    }

    private void OnAddFileCommand()
    {
      if (!IsRunAsAdministrator) { return; }
      var dialog = new OpenFileDialog()
      {
        Title = Resources.FolderExplorerDetailsViewModel_SelectDocumentFile,
        Multiselect = false,
        CheckFileExists = true,
        Filter = $"{Resources.FolderExplorerDetailsViewModel_AllFile_Filter} ({"*.*"})|{"*.*"}",
      };

      // Cancelling the dialog leaves everything unchanged.
      if (!dialog.ShowDialog().GetValueOrDefault()) { return; }
      var _file = new FileRoutineDocument(dialog.FileName);
      MeasurementRoutine.AddFileItem(_file);

      // The list is rebuilt from the node rather than appended to, so it shows the node's actual
      // documents even when AddFileItem skipped a duplicate. A new collection is assigned so the
      // property change is raised.
      PreExecutionFiles = new ObservableCollection<FileRoutineDocumentViewModel>();
      MeasurementRoutine.FileItems.OfType<IFileRoutineDocument>().ToList().ForEach(i_File => { PreExecutionFiles.Add(new FileRoutineDocumentViewModel(i_File.FilePath)); });
    }

    internal void SelectedItem(object i_Node, CancellationToken? i_CancellationToken, IProgress<IProgressProvider> i_Progress)
    {
      // A node of another type gives a null routine, an empty list and a null preview file name.
      MeasurementRoutine = i_Node as MeasurementRoutineFileNode;
      PreExecutionFiles = new ObservableCollection<FileRoutineDocumentViewModel>();
      if (_previewHostObj != null)
      {
        // The existing preview window is destroyed before FileName points at the new file.
        _previewHostObj.DestoryWindow();
        _previewHostObj.FileName = MeasurementRoutine?.FileInfo.FullName;
      }
      else
      {
        // On first use the lookup walks from the folder explorer service to its embedded details
        // view and then to that view's preview host. If any link is missing the method returns
        // early, the list stays empty and the lookup is retried on the next selection.
        var adapterService = Container.Services.FirstOrDefault(i_X => i_X is ServiceFolderExplorer) as ServiceFolderExplorer;
        if (adapterService == null) { return; }

        var detailsViewObj = adapterService.Views.FirstOrDefault(i_X => i_X is Embedded.EmbeddedFolderExplorerDetailsOrderContainer) as Embedded.EmbeddedFolderExplorerDetailsOrderContainer;
        if (detailsViewObj == null) { return; }

        var host = ((detailsViewObj.Content as FolderExplorerDetailsView)?.PreviewHostElement.Child as PreviewHost);
        if (host == null) { return; }

        _previewHostObj = host;
        _previewHostObj.DestoryWindow();
        _previewHostObj.FileName = MeasurementRoutine?.FileInfo.FullName;
      }

      // A routine without FileItems, or with no documents among them, leaves the list empty.
      var fileDocuments = MeasurementRoutine?.FileItems?.OfType<IFileRoutineDocument>().ToList();
      if (fileDocuments == null) { return; }
      if (!fileDocuments.Any()) { return; }
      fileDocuments.ForEach(i_File => { PreExecutionFiles.Add(new FileRoutineDocumentViewModel(i_File.FilePath)); });
    }

    /// <summary>
    /// Returns true only when the process token is in the built-in Administrators role. The value
    /// is read once, in the constructor.
    /// </summary>
    public bool InitializeIsRunAsAdministrator()
    {
      var principal = new WindowsPrincipal( WindowsIdentity.GetCurrent() );
      return principal.IsInRole( WindowsBuiltInRole.Administrator );
    }

    #region Overrides
    #region Overrides of DynamicViewModelBase
    public override void Load()
    {

    }

    public override void UnLoad()
    {
    }
    #endregion
    #endregion
  }
}
