/*
 * Base type for fatal errors, letting one catch clause handle its subclasses.
 */
using System;

namespace CalFileCreator.Exceptions
{
    public class FatalErrorException : Exception
    {
        public FatalErrorException()
        {
        }
    }
}
