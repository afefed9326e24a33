/*
 * Exception type that carries only a message, passed straight to the base Exception.
 */
using System;

namespace ConfigServerInterface
{
    public class StrategyRepositoryException : Exception
    {
        public StrategyRepositoryException(string i_Message) : base( i_Message )
        {
        }
    }
}
