// Stand-in for System.Type.GetTypeFromProgID of the .NET Framework, which under Mono throws ("Unmanaged activation is not
// supported"): PcdmisApplicationService.ConnectToPcdmis calls Type.GetTypeFromProgID, and this nested class, being nearer
// than System.Type, is the one the call binds to. It hands on to the PCDLRN stand-in's host. Linked in by
// CalypsoConverter.csproj; the program's call is unchanged.
namespace CalypsoConverter.Services
{
    public static partial class PcdmisApplicationService
    {
        private static class Type
        {
            public static System.Type GetTypeFromProgID(string progID)
            {
                return global::PCDLRN.Host.GetTypeFromProgID(progID);
            }
        }
    }
}
