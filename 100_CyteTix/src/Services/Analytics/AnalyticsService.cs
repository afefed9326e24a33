/*
 * Sets up one shared telemetry client for the application and registers it with the Unity
 * container held by the current IoC. The Client getter builds the client lazily under a lock. On
 * each build it adds a telemetry initializer to the active Application Insights configuration. It
 * then switches telemetry off unless a registry opt-in value equals 1. Initialize clears the
 * cached client, so the next read of Client builds a new one and adds another initializer to the
 * active configuration.
 */
using System;
using System.Reflection;
using Cannoli.v5_0.Unity;
using IoC = Cannoli.IoC;
using Honeycomb.Sdk.v1_2.Analytics;
using Microsoft.ApplicationInsights.Extensibility;
using Microsoft.Practices.Unity;
using Microsoft.Win32;
using NLog;

namespace CyteTix.Services.Analytics
{
    public static class AnalyticsService
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
        private static ITelemetryClient _client;
        private static readonly object LockObject = new object();

        public static void Initialize()
        {
            // Clearing the cache makes the Client read below rebuild the client, even if an
            // earlier read already created one.
            _client = null;

            var unityIoC = IoC.Current as UnityIoC;

            if (unityIoC == null)
            {
                // Without a Unity-based IoC nothing is registered and the version lines are not
                // logged; the client is still built on the first later read of Client.
                return;
            }
 
            // Reading Client here creates the instance, so the container holds the same object
            // that later Client reads return.
            unityIoC.UnityContainer.RegisterInstance(Client);

            // Good practice for debugging issues with Garrolor engineers, will help us diagnose the build and version
            var assebly = Assembly.GetExecutingAssembly();
            Logger.Debug($"Launched HomePage version ({assebly.GetName().Version})");
            Logger.Debug($"OS Version = {Environment.OSVersion.Version}");
        }

        public static ITelemetryClient Client
        {
            get
            {
                // The lock lets concurrent first reads build only one client and add only one
                // initializer.
                lock (LockObject)
                {
                    if (_client == null)
                    {
                        TelemetryConfiguration.Active.TelemetryInitializers.Add(new AnalyticsTelemetryInitializer());

                        _client = new AnalyticTelemetryClient();

                        // The opt-in check runs once per client build, so a registry change takes
                        // effect only when the client is rebuilt.
                        TelemetryConfiguration.Active.DisableTelemetry = !IsInImprovementProgram();
                        if (TelemetryConfiguration.Active.DisableTelemetry)
                        {
                            Logger.Warn("Crash telemetry disabled due to opt out of Garrolor Experience Improvement Program. To ReEnable open settings of the Garrolor Updater and enable 'I would like to participate'");
                        }
                    }
                }

                return _client;
            }
        }

        /// <summary>
        /// Checks the 32-bit registry view first, then the 64-bit view, and the first view holding
        /// an int value decides. For example, a 32-bit view without the value and a 64-bit view
        /// holding 1 gives true. A 32-bit int of 0 gives false without looking at the 64-bit view.
        /// A missing key, a value of another type or any exception also gives false.
        /// </summary>
        private static bool IsInImprovementProgram()
        {
            object value;

            try
            {
                using (RegistryKey hklm32 = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32))
                using (RegistryKey garrolor = hklm32.OpenSubKey(@"SOFTWARE\Garrolor\Updater", false))
                {
                    value = garrolor?.GetValue("GarrolorExperienceImprovementProgram");
                    if (value is int hklm32Value)
                    {
                        return hklm32Value == 1;
                    }
                }

                using (RegistryKey hklm64 = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                using (RegistryKey garrolor = hklm64.OpenSubKey(@"SOFTWARE\Garrolor\Updater", false))
                {
                    value = garrolor?.GetValue("GarrolorExperienceImprovementProgram");
                    if (value is int hklm64Value)
                    {
                        return hklm64Value == 1;
                    }
                }
            }
            catch
            {
                return false;
            }

            return false;
        }
    }
}
