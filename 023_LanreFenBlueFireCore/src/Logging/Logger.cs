/*
 * Fetches Common.Logging loggers by name; the object overload names the logger after the
 * instance's runtime type, namespace included.
 */
using Common.Logging;

namespace LanreFen.BlueFire.Core.Logging
{
    public static class Logger
    {
        public static ILog Get(object instance)
        {
            return LogManager.GetLogger(instance.GetType().FullName);
        }

        public static ILog Get(string className)
        {
            return LogManager.GetLogger(className);
        }
    }
}
