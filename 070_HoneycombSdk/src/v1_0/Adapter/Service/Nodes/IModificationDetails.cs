/*
 * Node exposing the date of its last modification as read-only.
 */
using System;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IModificationDetails : INode
    {
        #region Properties

        DateTime LastModificationDate { get; }

        #endregion
    }
}
