/*
 * Thrown by ConnectToPcdmis whenever the COM object cannot be created.
 */
namespace CalFileCreator.Exceptions
{
    public class PcdmisNotConnectedException : FatalErrorException
    {
        public PcdmisNotConnectedException()
        {
        }
    }
}
