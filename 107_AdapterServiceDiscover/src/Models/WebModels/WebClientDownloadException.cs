using System;

namespace Adapter.Service.Discover.Models.WebModels
{
    /// <summary>
    ///     Web client download exception.
    /// </summary>
    public class WebClientDownloadException : Exception
    {
        /// <summary>
        ///     Constructor.
        /// </summary>
        public WebClientDownloadException(Exception i_InnerException) : base(string.Empty, i_InnerException)
        {
        }
    }
}
