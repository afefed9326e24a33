/*
 * FatalErrorException subtype, so catch blocks for fatal errors also receive it.
 */
namespace CalypsoConverter.Exceptions
{
    public class UserCancelException : FatalErrorException
    {
        public UserCancelException() { }
    }
}
