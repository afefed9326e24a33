/*
 * Checks whether a URL is reachable through two wininet calls. It first asks whether the machine
 * has any connection, and only then checks the URL itself. When the first call reports no
 * connection it returns false without contacting the URL.
 */
using System.Runtime.InteropServices;

namespace BriveLix.Services
{
    public static class InternetService
    {
        /// <summary>
        /// Default flag for InternetCheckConnection, which makes it attempt a real connection.
        /// </summary>
        private const int FLAG_ICC_FORCE_CONNECTION = 0x1;

        [DllImport("wininet.dll")]
        private static extern bool InternetGetConnectedState(out int conState, int reder);

        [DllImport("wininet.dll")]
        private static extern bool InternetCheckConnection(string url, int flag, int reservedValue);

        public static bool IsConnectionToUrlAvailable(string url, int flag = FLAG_ICC_FORCE_CONNECTION, int reservedValue = 0)
        {
            bool returnValue = false;
            // The connection-state flags are received but not used; only the boolean result
            // decides.
            int description = 0;
            bool connection = InternetGetConnectedState(out description, 0);
            if (connection)
            {
                returnValue = InternetCheckConnection(url, flag, reservedValue);
            }

            return returnValue;
        }
    }
}
