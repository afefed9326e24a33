using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Models
{
  internal class AuxiliaryFileItem : IFileOther
  {
    #region Implementation of IHaveIdentity
    public string Name { get; set; }
    public string UID { get; }
    #endregion

    /// <summary>
    /// Does nothing; the item always keeps only the file given to the constructor.
    /// </summary>
    public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
    {
    }

    /// <summary>
    /// Name and UID both hold the bare file name, and FilePath holds the full path, as the node's
    /// other linked items do, so the item is removed by the path it was added with.
    /// </summary>
    public AuxiliaryFileItem(string i_FileName)
    {
      Name = Path.GetFileName(i_FileName);
      UID = Path.GetFileName(i_FileName);
      FilePath = i_FileName;
      FileNames = new List<string>() { i_FileName };
    }

    public IList<string> FileNames { get; }
    public string FilePath { get; }
  }
}
