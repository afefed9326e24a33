/*
 * Logging callback signature taking message text and a LogType that defaults to Info.
 */
using System;

namespace CalypsoConverter.Services
{
    public delegate void Log(String content, LogType type = LogType.Info);
}
