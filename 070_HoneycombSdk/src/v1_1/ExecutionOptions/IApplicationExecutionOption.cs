using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    /// <summary>
    /// Applies one kind of execution option to the running application.
    /// </summary>
    public interface IApplicationExecutionOption<in TOptionType> where TOptionType : IExecutionOption
    {
        #region Methods

        /// <summary>
        /// Tries to process the execution options and apply to this instance of the application.
        /// </summary>
        /// <param name="i_Option">
        /// The execution option.
        /// </param>
        /// <param name="i_CancellationToken">
        /// The cancellation token.
        /// </param>
        /// <param name="i_Progress">
        /// The progress pump.
        /// </param>
        /// <returns>
        /// A tuple containing a boolean result (valid/not) and a string result (exception details if invalid, otherwise empty string).
        /// </returns>
        Task<System.Tuple<bool, string>> SetExecutableOption(TOptionType i_Option, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
