/*
 * Node interface visible only inside its assembly, with a settable flag marking whether it is
 * cached.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    internal interface ICached : INode
    {
        #region Properties

        bool IsCached { get; set; }

        #endregion
    }
}
