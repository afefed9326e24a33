/*
 * Models one folder in the explorer tree. The constructor derives identity and display name from a
 * DirectoryInfo plus the extensions the node filters on, and copies the remaining state from the
 * folder. HasChildren is set to true without looking at the disk, and the node starts with no
 * recorded execution.
 */
using Adapter.Service.FolderExplorer.Extensions;
using Adapter.Service.FolderExplorer.Helpers;
using Cannoli.UniversalSettings;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Adapter.Service.FolderExplorer.Models
{
  public class DirectoryNode : IContainer
  {
    #region Implementation of IHaveIdentity
    public string Name { get; set; }
    public string UID { get; set; }
    #endregion

    #region Implementation of ICanBeParent
    public List<string> FileExtensions { get; set; }
    public DirectoryInfo DirectoryInfo { get; set; }
    public bool HasChildren { get; set; }
    #endregion
    #region Implementation of ICreationDetails
    public DateTime CreationDate { get; }
    public string CreationUser { get; }
    #endregion
    #region Implementation of IParentService
    public IServiceCRUDable ParentService { get; set; }
    #endregion
    #region Implementation of IBusy

    public bool IsBusy { get; set; }
    #endregion

    #region Implementation of IHasThumbnail
    public object Data { get; set; }
    #endregion

    #region Implementation of IExecutionDetails
    public DateTime LastExecutionDate { get; set; }
    public string LastExecutedBy { get; set; }
    public TimeSpan LastExecutionDuration { get; set; }
    #endregion

    public DirectoryNode(DirectoryInfo i_DirectoryInfo, IServiceCRUDable i_ParentService, List<string> i_FileExtensions, string i_Label = null, string i_Identity = null)
    {
      // Without an explicit identity the UID is the full path followed by the extensions in
      // brackets, so folder C:\Jobs with ".a" and ".b" gives "C:\Jobs[.a,.b]". One folder shown
      // with two extension sets therefore gets two UIDs. In that case the extension list must be
      // non-null, or string.Join throws.
      UID = i_Identity ?? i_DirectoryInfo.FullName + "[" + string.Join(",", i_FileExtensions) + "]";
      // A null or empty label falls back to the folder's own name.
      Name = !string.IsNullOrEmpty(i_Label) ? i_Label : i_DirectoryInfo.Name;
      FileExtensions = i_FileExtensions;
      DirectoryInfo = i_DirectoryInfo;
      // The creation date is taken from the folder's last write time.
      CreationDate = i_DirectoryInfo.LastWriteTime;
      CreationUser = string.Empty;
      HasChildren = true;
      ParentService = i_ParentService;
      LastExecutionDate = DateTime.MinValue;
      LastExecutionDuration = TimeSpan.Zero;
    }
  }
}
