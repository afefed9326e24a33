using System.Globalization;
using System.Threading;

namespace CyteTix.Extensions
{
  public static partial class ExtensionMethods
  {
    /// <summary>
    /// Looks for i_SearchString in i_String using the current culture and the given compare options.
    /// </summary>
    public static bool ContainsCultureSafe(this string i_String, string i_SearchString, CompareOptions i_Options)
    {
      // A null or empty source returns false before IndexOf runs.
      return !string.IsNullOrEmpty(i_String) && Thread.CurrentThread.CurrentCulture.CompareInfo.IndexOf(i_String, i_SearchString, i_Options) >= 0;
    }
  }
}
