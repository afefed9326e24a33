using System;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace Adapter.Service.Discover.Models
{
    /// <summary>
    /// An article node has no file: nothing is added to it and nothing is downloaded.
    /// </summary>
    public partial class DiscoveryNode
    {
        public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
        }

        public Task<bool> Download(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            return Task.FromResult(false);
        }
    }
}
