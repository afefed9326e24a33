/*
 * A FatalErrorException subtype with no extra data, distinguished only by its type.
 */
namespace CalFileCreator.Exceptions
{
    public class PcdmisNoActiveProgramException : FatalErrorException
    {
        public PcdmisNoActiveProgramException()
        {
        }
    }
}
