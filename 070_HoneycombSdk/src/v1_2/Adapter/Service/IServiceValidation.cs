/*
 * Declares the same asynchronous node validation signature as the supports-validation contract: it
 * returns a ValidationServiceStatus and a message, and its token and progress reporter default to
 * null.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System.Threading.Tasks;
using System;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_2.Adapter.Service.Enums;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service
{
    public interface IServiceValidation : IAdapterService
    {
        Task<Tuple<ValidationServiceStatus, string>> Validate(INode i_ExecuteObject, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }
}
