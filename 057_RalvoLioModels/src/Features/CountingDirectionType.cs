/*
 * Two counting directions; CountingDirectionCLW comes first, so it is the default zero value.
 */
namespace RalvoLio.Models.Features
{
    public enum CountingDirectionType
    {
        CountingDirectionCLW,
        CountingDirectionCCLW
    }
}
