/*
 * Describes a document linked to a routine by its path. Name is the file-name part, and FileNames
 * starts empty; AddFile does nothing, so only direct changes to the list fill it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Models
{
  public class FileRoutineDocument : IFileRoutineDocument
  {
    public string Name { get; set; }
    public string UID { get; set; }

    /// <summary>
    /// UID is not set here and stays null unless assigned later.
    /// </summary>
    public FileRoutineDocument(string i_FilePath)
    {
      Name = Path.GetFileName(i_FilePath);
      FilePath = i_FilePath;
    }
    #region Implementation of IHaveFile

    public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
    {
    }

    public IList<string> FileNames { get; set; } = new List<string>();
    public string FilePath { get; set; } = string.Empty;
    #endregion
  }
}
