/*
 * Builds a FileNode's identity from a FileInfo: UID and FilePath are the file's full path, and the
 * creation details stay at default values.
 */
using System;
using System.IO;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Adapter.Service.FolderExplorer.Extensions;

namespace Adapter.Service.FolderExplorer.Models
{
  public partial class FileNode : IFile
  {
    public string Name { get; set; }
    public string UID { get; set; }

    public FileNode(FileInfo i_FileInfo, string i_Label = null)
    {
      UID = i_FileInfo.FullName;

      // A null or empty label falls back to the file name, and the result is passed through the
      // Truncate extension with 400.
      Name = (!String.IsNullOrEmpty(i_Label) ? i_Label : i_FileInfo.Name).Truncate(400);
      FilePath = i_FileInfo.FullName;
      FileInfo = i_FileInfo;
      CreationDate = new DateTime();
      CreationUser = string.Empty;
    }


    public FileInfo FileInfo { get; }
  }
}
