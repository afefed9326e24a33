/*
 * Represents the service itself as the top node. It takes its name and UID from the parent
 * service's Name and Identity, and it always reports that it has children.
 */
namespace Adapter.Service.Recent.Models {
	using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
	using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;

	/// <summary>
	///   The parent root node which will represent this service.
	/// </summary>
	public class RootNode : IRootNode {
		public RootNode(Honeycomb.Sdk.v1_0.Adapter.Service.IServiceCRUDable i_ParentService) {
			Name = i_ParentService.Name;
			// UID is get-only, so it keeps the service identity set at construction.
			UID = i_ParentService.Identity;
			ParentService = i_ParentService;
			HasChildren = true;
		}

		public string Name { get; set; }

		public string UID { get; }

		public Honeycomb.Sdk.v1_0.Adapter.Service.IServiceCRUDable ParentService { get; set; }
		public bool HasChildren { get; set; }
	}
}
