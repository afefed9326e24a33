/*
 * A FileNode that also carries its parent service and a revision identifier. Everything else,
 * including linked items and execution details, comes from FileNode.
 */
using System.IO;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Models
{
  public class GenericFileNode : FileNode, IFileGenericDocument
  {
    public GenericFileNode(FileInfo i_FileInfo, IServiceCRUDable i_ParentService, string i_Label = null) : base(i_FileInfo, i_Label)
    {
      ParentService = i_ParentService;
    }

    #region Implementation of IHaveFile
    public string RevisionUid { get; set; }
    #endregion
    #region Implementation of IParentService
    public IServiceCRUDable ParentService { get; set; }
    #endregion
  }
}
