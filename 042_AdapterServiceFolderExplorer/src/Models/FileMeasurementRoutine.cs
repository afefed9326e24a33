/*
 * Wraps a measurement routine file as a linked item whose FileNames list starts with the routine's
 * absolute path and can grow through AddFile.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Models
{
  internal class FileMeasurementRoutine : IFileMeasurementRoutine
  {
    public FileMeasurementRoutine(string i_FileName)
    {
      FileNames = new List<string>();
      // Null or empty input leaves FilePath null and FileNames empty.
      if (string.IsNullOrEmpty(i_FileName))
      {
        return;
      }

      // Relative names are resolved against the process working directory.
      FilePath = Path.GetFullPath(i_FileName);
      FileNames.Add(FilePath);
    }

    #region Implementation of IHaveIdentity
    public string Name { get; set; }
    public string UID { get; }
    #endregion

    #region Implementation of IHaveFile
    public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
    {
      // The path is appended as given, with no duplicate check or path normalisation.
      FileNames.Add(i_FilePath);
    }

    public IList<string> FileNames { get; }
    public string FilePath { get; }
    public string RevisionUid { get; set; }
    #endregion
  }
}
