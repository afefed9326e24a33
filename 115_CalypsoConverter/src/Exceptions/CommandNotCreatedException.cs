/*
 * Another FatalErrorException subtype whose parameterless constructor adds no message or state.
 */
namespace CalypsoConverter.Exceptions
{
    public class CommandNotCreatedException : FatalErrorException
    {
        public CommandNotCreatedException()
        {
        }
    }
}
