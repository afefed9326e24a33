/*
 * Token describing an authenticated user by username and email. Its Release method runs
 * synchronously, unlike the asynchronous Authenticate that produces tokens, and takes optional
 * cancellation and progress.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;

namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
    public interface ISecurityToken
    {
        #region Properties

        string Username { get; set; }
        string Email { get; set; }

        #endregion

        #region Methods

        void Release(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
