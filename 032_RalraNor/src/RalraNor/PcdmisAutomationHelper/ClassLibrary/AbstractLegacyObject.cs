using System;
using System.Diagnostics;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Shared handling of the legacy dimension objects.
    /// </summary>
    public static class AbstractLegacyObject
    {
        /// <summary>
        /// Reports an exception met while a legacy dimension was read or written; the caller then
        /// returns false.
        /// </summary>
        public static void handleExc(Exception exc)
        {
            Trace.TraceError("{0}: {1}", exc.GetType().Name, exc.Message);
        }
    }
}
