/*
 * Inner or outer sense used by Torus and Width; Neither is the default zero value.
 */
namespace RalvoLio.Models.Features
{
    public enum InOutSense
    {
        Neither,

        Outer,

        Inner
    }
}
