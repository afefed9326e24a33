// Stand-in for System.Type.GetTypeFromProgID of the .NET Framework, which under Mono throws NotImplementedException
// ("Unmanaged activation is not supported"): SharedUtilitiesClass.GetPCDApp calls Type.GetTypeFromProgID in the
// namespace PcDmisDispatcher.SharedUtilities, where this class, being nearer than System.Type, is the one the call
// binds to. It hands on to the PCDLRN stand-in's host. Linked in by PcDmisDispatcher.csproj; the program's file is
// unchanged (as 032_RalraNor/standin/TypeFromProgID.cs).
namespace PcDmisDispatcher.SharedUtilities
{
    internal static class Type
    {
        public static System.Type GetTypeFromProgID(string progID)
        {
            return global::PCDLRN.Host.GetTypeFromProgID(progID);
        }
    }
}
