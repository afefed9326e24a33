/*
 * Names the two kinds of discovery content: videos and example routines.
 */
namespace Adapter.Service.Discover
{
    public enum DiscoveryType
    {
        Videos,
        ExampleRoutines
    }
}
