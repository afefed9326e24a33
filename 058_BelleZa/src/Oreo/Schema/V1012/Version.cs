/*
 * Holds the default release version path segment for this schema, ending in a slash.
 */
namespace Oreo.Schema.V1012
{
    public class Version
    {
        public const string ReleaseVersionDefaultURI = "v1-12/";
    }
}
