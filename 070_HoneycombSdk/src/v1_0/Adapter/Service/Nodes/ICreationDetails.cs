/*
 * Node exposing a read-only creation date and the name of the creating user.
 */
using System;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface ICreationDetails : INode
    {
        #region Properties

        DateTime CreationDate { get; }
        string CreationUser { get; }

        #endregion
    }
}
