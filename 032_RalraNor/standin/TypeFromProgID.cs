// Stand-in for System.Type.GetTypeFromProgID of the .NET Framework, which under Mono throws NotImplementedException
// ("Unmanaged activation is not supported"): ApplicationService.ConnectToPcdmis calls Type.GetTypeFromProgID in the
// namespace PcdmisAutomationHelper.Services, where this class, being nearer than System.Type, is the one the call
// binds to. It hands on to the PCDLRN stand-in's host. Linked in by RalraNor.csproj; the program's file is unchanged.
namespace PcdmisAutomationHelper.Services
{
    internal static class Type
    {
        public static System.Type GetTypeFromProgID(string progID)
        {
            return global::PCDLRN.Host.GetTypeFromProgID(progID);
        }
    }
}
