/*
 * Carries a download failure as its inner exception, with an empty message.
 */
using System;

namespace CyteTix.Models.WebModels
{
  public class WebClientDownloadException : Exception
  {
    public WebClientDownloadException(Exception i_InnerException)
      : base(string.Empty, i_InnerException)
    {
    }
  }
}
