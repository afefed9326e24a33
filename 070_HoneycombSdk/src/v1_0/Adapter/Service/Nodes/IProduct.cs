namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    /// <summary>
    /// A node that a service offers as an item of its own (a file, a folder, a template...); the
    /// target of the Create, Read, Update and Delete permissions.
    /// </summary>
    public interface IProduct : INode
    {
    }
}
