/*
 * Takes a list of nodes and a list of embedded static content views and synchronously returns a
 * list of views of the same type.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_1.Adapter
{
    public interface IValidateViews
    {
        #region Methods
        List<IEmbeddedStaticContentView> ValidateViews(List<INode> i_Nodes, List<IEmbeddedStaticContentView> i_EmbeddedContentViews);
        #endregion
    }
}
