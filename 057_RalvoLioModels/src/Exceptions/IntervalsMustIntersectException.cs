/*
 * Exception type whose only state is the message handed to the base Exception.
 */
using System;

namespace RalvoLio.Models.Exceptions
{
    public class IntervalsMustIntersectException : Exception
    {
        public IntervalsMustIntersectException(string message) : base(message) { }
    }
}
