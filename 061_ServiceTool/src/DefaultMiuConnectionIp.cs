using System.Configuration;

namespace ServiceTool
{
    /// <summary>
    /// The sensor controller's address that the address boxes start with: the host program's appSettings
    /// "DefaultMiuConnectionIp", else this machine.
    /// </summary>
    internal static class DefaultMiuConnectionIp
    {
        private static readonly string[] Segments =
            (ConfigurationManager.AppSettings["DefaultMiuConnectionIp"] ?? "127.0.0.1").Split('.');

        public static string FirstSegment => Segments[0];

        public static string SecondSegment => Segments[1];

        public static string ThirdSegment => Segments[2];

        public static string LastSegment => Segments[3];
    }
}
