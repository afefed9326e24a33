/*
 * Security adapter with a read-only Name that authenticates a user name and password
 * asynchronously and yields an ISecurityToken; the cancellation token and progress reporter are
 * optional and default to null.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
    public interface IAdapterSecurity : IAdapter
    {
        #region Properties

        string Name { get; }

        #endregion

        #region Methods

        Task<ISecurityToken> Authenticate(string i_UserName, string i_Password, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
