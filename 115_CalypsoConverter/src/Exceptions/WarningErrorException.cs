/*
 * Derives directly from System.Exception, so catches of FatalErrorException never receive it.
 */
using System;

namespace CalypsoConverter.Exceptions
{
    public class WarningErrorException : Exception
    {
        public WarningErrorException() { }
    }
}
