/*
 * Two probing strategies, ttp at zero as the default and scanning at one.
 */
namespace CalypsoConverter.Models
{
    public enum ProbingStrategyType
    {
        ttp, scanning
    }
}
