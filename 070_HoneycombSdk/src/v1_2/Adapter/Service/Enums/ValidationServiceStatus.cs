/*
 * Enumerates validation outcomes and uses a negative value when no service is found.
 */
namespace Honeycomb.Sdk.v1_2.Adapter.Service.Enums
{
    public enum ValidationServiceStatus
    {
        NoServiceFound = -1,
        Ok = 0,
        Error = 1
    }
}
