/*
 * Keeps shared static progress state and forwards percentage and message reports to the IProgress
 * reporter currently set; with no reporter, both report methods do nothing.
 */
using System;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions;

namespace Honeycomb.Core
{
    internal static class ProgressProvider
    {
        internal static IProgress<IProgressProvider> Provider { get; set; }
        internal static Int32 Total { get; set; }
        internal static Int32 Current { get; set; }

        static Int32 Percentage
        {
            // Uses integer division: Current 3 of Total 8 gives 300 / 8 = 37.
            get { return (Current * 100) / Total; }
        }

        internal static void Bump()
        {
            Provider?.Report(new ProgressPercentage { Percentage = Percentage });
        }
        public static void BumpMessage(string i_Title, string i_Message)
        {
            Provider?.Report(new ProgressMessage{
                Title = i_Title,
                Message = i_Message
            });
        }
    }

    class ProgressPercentage : IProgressPercentage, IProgressProvider
    {
        public Int32 Percentage { get; set; }
    }

    class ProgressMessage : IProgressMessage, IProgressProvider
    {
        public string Title { get; set; }
        public string Message { get; set; }
    }
}
