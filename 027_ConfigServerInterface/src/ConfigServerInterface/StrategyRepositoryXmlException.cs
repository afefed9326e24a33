/*
 * Exception type for the XML repository that stores only the given message in the base Exception.
 */
using System;

namespace ConfigServerInterface
{
    public class StrategyRepositoryXmlException : Exception
    {
        public StrategyRepositoryXmlException(string message)
            : base(message)
        {
        }
    }
}
