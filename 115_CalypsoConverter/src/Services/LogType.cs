/*
 * Five log levels numbered from Debug at zero to Error at four, with Info at two.
 */
namespace CalypsoConverter.Services
{
    public enum LogType
    {
        Debug, Trace, Info, Warn, Error
    }
}
