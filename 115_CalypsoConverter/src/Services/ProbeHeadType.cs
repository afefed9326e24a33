/*
 * Two probe head kinds, Fixed as zero and the default, Wrist as one.
 */
namespace CalypsoConverter.Services
{
    public enum ProbeHeadType
    {
        Fixed, Wrist
    }
}
