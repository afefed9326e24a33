/*
 * Adapts a parent service into a root node of a node tree, taking its name and identity at
 * construction.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;

namespace CyteTix.Models
{
    public class RootNode : IRootNode
    {
        public RootNode(IServiceCRUDable i_ParentService)
        {
            // Name and UID are copied once; later changes to the service are not reflected here.
            Name = i_ParentService.Name;
            UID = i_ParentService.Identity;
            ParentService = i_ParentService;
            // HasChildren starts true, so consumers treat the root as having children before any
            // are loaded.
            HasChildren = true;
        }

        public string Name { get; set; }

        public string UID { get; }

        public IServiceCRUDable ParentService { get; set; }

        public bool HasChildren { get; set; }

        public object Data { get; set; }
    }
}
