/*
 * Base for the fatal error exceptions, deriving directly from System.Exception with no extra
 * state.
 */
using System;

namespace CalypsoConverter.Exceptions
{
    public class FatalErrorException : Exception
    {
        public FatalErrorException()
        {
        }
    }
}
