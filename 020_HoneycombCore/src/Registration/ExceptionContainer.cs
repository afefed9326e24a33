/*
 * Pairs a message with the exception it describes, as plain data.
 */
using System;

namespace Honeycomb.Core.Registration
{
    public class ExceptionContainer
    {
        public string Message { get; set; }
        public Exception Exception { get; set; }
    }
}
