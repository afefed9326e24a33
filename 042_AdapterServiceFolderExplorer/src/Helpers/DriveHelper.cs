using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Adapter.Service.FolderExplorer.Models;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Helpers
{
    /// <summary>
    /// Reads a drive: the folders of its root directory, hidden and system folders left out. A
    /// drive that is not ready reads as empty.
    /// </summary>
    public static class DriveHelper
    {
        public static Tuple<IList<INode>, string> Get(IServiceCRUDable i_ParentService, DriveNode i_DriveNode)
        {
            var drive = i_DriveNode?.DriveInfo;
            if (drive == null || !drive.IsReady)
            {
                return new Tuple<IList<INode>, string>(new List<INode>(), null);
            }

            IList<INode> nodes = drive.RootDirectory.GetDirectories()
                .Where(i_D => (i_D.Attributes & (FileAttributes.Hidden | FileAttributes.System)) == 0)
                .Select(i_D => (INode)new DirectoryNode(i_D, i_ParentService, new List<string>()))
                .ToList();
            return new Tuple<IList<INode>, string>(nodes, null);
        }
    }
}
