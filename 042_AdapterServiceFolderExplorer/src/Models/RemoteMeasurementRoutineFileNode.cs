/*
 * A measurement routine node whose files are worked on from a local copy. The constructor points
 * FileItems at where the copies will live: a folder named after the node under the
 * FolderExplorer.TempExecutionLocation setting. Download then copies the routine and its linked
 * documents there and rebuilds FileItems from the copies. Download runs synchronously and returns
 * an already completed task.
 */
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.FolderExplorer.Extensions;

namespace Adapter.Service.FolderExplorer.Models
{
  public class RemoteMeasurementRoutineFileNode : MeasurementRoutineFileNode, IFileRemote
  {
    protected static ILogger Logger;

    public RemoteMeasurementRoutineFileNode(FileInfo i_FileInfo, IServiceCRUDable i_ParentService, string i_Label = null) : base(i_FileInfo, i_ParentService, i_Label)
    {
      SetupFileItems();
      
      LastModificationDate = FileInfo.LastWriteTimeUtc;
    }

    private void SetupFileItems()
    {
      FileItems.Clear();
      try
      {
        // With setting T:\Temp and Name Part.prg the folder is T:\Temp\Part.prg and the routine
        // copy is T:\Temp\Part.prg\Part.prg. An empty setting makes the folder just Name, relative
        // to the working directory.
        var location = Settings.Get("FolderExplorer.TempExecutionLocation", string.Empty);
        location = Path.Combine(location, Name);

        var generatedDocuments = FileInfo.GetFileRoutineDocuments() ?? new List<FileRoutineDocument>();
        if (generatedDocuments.Any())
        {
          foreach (var document in generatedDocuments)
          {
            // Each stored document is repointed at its expected copy in that folder, using its own
            // Name.
            document.FilePath = Path.Combine(location, document.Name);
            FileItems.Add(document);
          }
        }

        // The routine itself is added after all documents.
        FileItems.Add(new FileMeasurementRoutine(Path.Combine(location, Name)));
      }
      catch (Exception E)
      {
        Logger.Error(E, "Error copying the file");
        Console.WriteLine(E);
      }
    }

    public Task<bool> Download(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
    {
      var downloadSuccessful = true;

      try
      {
        var location = Settings.Get("FolderExplorer.TempExecutionLocation", string.Empty);
        location = Path.Combine(location, Name);
        if (!Directory.Exists(location))
        {
          Directory.CreateDirectory(location);
        }

        FileItems = new List<IFile>();
        var generatedDocuments = FileInfo.GetFileRoutineDocuments() ?? new List<FileRoutineDocument>();
        foreach (var document in generatedDocuments)
        {
          // Each listed source file is copied with overwrite, and its entry is replaced by the
          // copy's path. Null entries are skipped, and a failed copy makes the result false while
          // the loop carries on.
          for (var i = 0; i < document.FileNames.Count; i++)
          {
            try
            {
              var file = document.FileNames[i];
              if (file == null) { continue; }
              var destFile = Path.Combine(location, Path.GetFileName(file));
              File.Copy(file, destFile, true);
              document.FileNames[i] = destFile;
            }
            catch (Exception e)
            {
              Logger.Error(e, "Error copying a file");
              downloadSuccessful = false;
            }
          }
          FileItems.Add(document);
          // Here FilePath is set to the folder, whereas SetupFileItems sets it to a file inside
          // that folder.
          document.FilePath = location;
        }

        // A failure from this point, or while creating the folder, returns false at once and
        // leaves FileItems partly rebuilt.
        File.Copy(FileInfo.FullName, Path.Combine(location, Name), true);
        FileItems.Add(new FileMeasurementRoutine(Path.Combine(location, Name)));
      }
      catch (Exception E)
      {
        Logger.Error(E, "Error copying the file");
        Console.WriteLine(E);
        return Task.FromResult(false);
      }
      return Task.FromResult(downloadSuccessful);
    }

    #region Implementation of IModificationDetails
    public DateTime LastModificationDate { get; }
    #endregion
  }
}
