/*
 * A plain settings bag for starting and driving an external metrology application: arguments,
 * executable path and a timeout for each step.
 */
namespace BlueFire.Core.Data.Metrology.Configurations
{
    public class LanrefenMetrologyOptions
    {
        public string Args { get; set; }
        public string MetrologyAppPath { get; set; } =
            @"C:\Program Files\Contoso\PC-DMIS 2020 R2 64-bit\Connector\Connector.exe";
        public int PingTimeout { get; set; }
        public int LoadProjectTimeout { get; set; }
        public int AnalysisFinishTimeout { get; set; }
        /// <summary>
        /// Only the unload and close timeouts have a default, 10000; the ping, load and analysis
        /// timeouts stay 0 unless set.
        /// </summary>
        public int UnloadProjectTimeout { get; set; } = 10000;
        public int CloseAppTimeout { get; set; } = 10000;
    }
}
