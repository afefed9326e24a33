using System;
using System.Security.Cryptography;
using System.Text;

namespace CyteTix.Services.Analytics
{
    /// <summary>
    /// The anonymous user id that telemetry carries: a hash of the machine and user names, the same
    /// on every start for one user on one machine, from which neither name can be read back.
    /// </summary>
    public static class AnalyticsThumbPrint
    {
        public static string Value()
        {
            using (var sha = SHA256.Create())
            {
                var hash = sha.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName + "\\" + Environment.UserDomainName + "\\" + Environment.UserName));
                return BitConverter.ToString(hash).Replace("-", string.Empty);
            }
        }
    }
}
