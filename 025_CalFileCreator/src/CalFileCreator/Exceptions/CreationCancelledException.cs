/*
 * Thrown to signal a cancelled creation; it carries no message.
 */
using System;

namespace CalFileCreator.Exceptions
{
    public class CreationCancelledException : Exception
    {
        public CreationCancelledException()
        {
        }
    }
}
