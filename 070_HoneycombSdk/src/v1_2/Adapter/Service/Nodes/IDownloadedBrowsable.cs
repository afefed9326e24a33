#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System.Windows.Input;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service.Nodes
{
    public interface IDownloadedBrowsable : INode
    {
        /// <summary>
        /// Returns true if the file is downloaded and stored in an file archive
        /// </summary>
        bool IsDownloaded { get; }

        /// <summary>
        /// Provides a command interface to browse to the file archived.
        /// </summary>
        ICommand BrowseLocationCommand { get; set; }
    }
}
