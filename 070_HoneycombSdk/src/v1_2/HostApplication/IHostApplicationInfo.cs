/*
 * Exposes read-only host application identity: a name, a version name, major, minor and build
 * numbers as longs, a version date, and a full name.
 */
namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationInfo : IHostApplication
    {
        string Name { get; }
        string VersionName { get; }
        long MajorVersion { get; }
        long MinorVersion { get; }
        long BuildNumber { get; }
        System.DateTime VersionDate { get; }
        string FullName { get; }
    }
}
