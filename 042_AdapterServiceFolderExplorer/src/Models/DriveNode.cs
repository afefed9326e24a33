/*
 * A tree node for a drive that holds its DriveInfo, a display name and whether it has children.
 * UID has no setter and no assignment, so it stays null.
 */
using System.IO;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Models
{
    public class DriveNode : IContainer, ICanBeParent, INode
    {
        #region Constructors

        public DriveNode()
        {
        }

        #endregion Constructors

        #region Public Properties

        public string Name { get; set; }
        public string UID { get; }
        public DriveInfo DriveInfo { get; set; }
        public bool HasChildren { get; set; }

        #endregion Public Properties
    }
}
