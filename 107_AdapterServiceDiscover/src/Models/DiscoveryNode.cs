/*
 * Holds one article card from the discovery feed. DiscoveryNodes fills Name, Data (the image),
 * Description, Link, Tag, a fresh Guid UID and the parent service. FileNames starts empty, and
 * FilePath is always empty because it has no setter.
 */
using System.Collections.Generic;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.Adapter.Service.Nodes;

namespace Adapter.Service.Discover.Models
{
    public partial class DiscoveryNode : INode, IHasThumbnail, IParentService, IBusy, ICard, IFileRemote, IFile
    {
        public string Name { get; set; }
        public string UID { get; set; }
        public object Data { get; set; }
        public IServiceCRUDable ParentService { get; set; }
        public bool IsBusy { get; set; }
        public string Description { get; set; }
        public string Link { get; set; }
        public string Tag { get; set; }
        public IList<string> FileNames { get; } = new List<string>();
        public string FilePath { get; } = string.Empty;
    }
}
