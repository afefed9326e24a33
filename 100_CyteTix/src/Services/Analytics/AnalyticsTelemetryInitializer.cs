/*
 * Stamps every telemetry item with a user id, session id, operating-system caption and assembly
 * version, each gathered once in the constructor. Each value is read in its own try block. A
 * failure is logged as a warning and leaves just that field null, so Initialize still sets the
 * others. The session id is a new GUID per initializer instance.
 */
using System;
using System.Management;
using System.Reflection;
using Microsoft.ApplicationInsights.Channel;
using Microsoft.ApplicationInsights.Extensibility;
using NLog;

namespace CyteTix.Services.Analytics
{
    public class AnalyticsTelemetryInitializer : ITelemetryInitializer
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        private readonly string _userId;
        private readonly string _version;
        private readonly string _os;
        private readonly string _sessionId;

        public AnalyticsTelemetryInitializer()
        {
            try { _userId = AnalyticsThumbPrint.Value(); } catch (Exception e) { Logger.Warn(e); }
            try { _version = Assembly.GetExecutingAssembly().GetName().Version.ToString(); } catch (Exception e) { Logger.Warn(e); }
            try
            {
                ManagementObjectSearcher searcher = new ManagementObjectSearcher("SELECT Caption FROM Win32_OperatingSystem");
                // The WMI query can return several objects; only the first one's Caption is kept.
                foreach (ManagementObject acct in searcher.Get())
                {
                    _os = acct["Caption"].ToString();
                    break;
                }
            }
            catch (Exception e)
            {
                Logger.Warn(e);
            }
            try { _sessionId = Guid.NewGuid().ToString(); } catch (Exception e) { Logger.Warn(e); }
        }

        /// <summary>
        /// Runs for each telemetry item and overwrites these context fields with the cached values,
        /// null ones included.
        /// </summary>
        public void Initialize(ITelemetry i_Telemetry) 
        {
            i_Telemetry.Context.User.Id = _userId;
            i_Telemetry.Context.Session.Id = _sessionId;
            i_Telemetry.Context.Device.OperatingSystem = _os;
            i_Telemetry.Context.Component.Version = _version;
        }
    }
}
