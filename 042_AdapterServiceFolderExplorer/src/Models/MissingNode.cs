/*
 * A DirectoryNode that keeps the UID, Name and CreationDate built from a DirectoryInfo, then drops
 * the DirectoryInfo and sets Data to a fixed string.
 */
using System.IO;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using System.Collections.Generic;

namespace Adapter.Service.FolderExplorer.Models
{
  internal class MissingNode : DirectoryNode
  {
    public MissingNode(DirectoryInfo i_DirectoryInfo, IServiceCRUDable i_ParentService, List<string> i_FileExtensions, string i_Label = null, string i_Identity = null) : base(i_DirectoryInfo, i_ParentService, i_FileExtensions, i_Label, i_Identity)
    {
      // The base constructor dereferences the DirectoryInfo, so a non-null one must still be
      // passed even though it is cleared here.
      DirectoryInfo = null;
      HasChildren = true;
      Data = "M11.46,10.88L12.88,9.46L15,11.59L17.12,9.46L18.54,10.88L16.41,13L18.54,15.12L17.12,16.54L15,14.41L12.88,16.54L11.46,15.12L13.59,13L11.46,10.88M20,6A2,2 0 0,1 22,8V18A2,2 0 0,1 20,20H4A2,2 0 0,1 2,18V6A2,2 0 0,1 4,4H10L12,6H20M20,18V8H11.17L9.17,6H4V18H20Z";
    }
  }
}
