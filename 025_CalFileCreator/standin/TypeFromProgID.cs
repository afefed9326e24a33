// Stand-in for System.Type.GetTypeFromProgID of the .NET Framework, which under Mono throws NotImplementedException
// ("Unmanaged activation is not supported"): PcdmisApplicationService.ConnectToPcdmis and CalibrationFileCreator call
// Type.GetTypeFromProgID in the namespace CalFileCreator.Services, where this class, being nearer than System.Type, is
// the one the call binds to. It hands on to the PCDLRN stand-in's host. The namespace's other use of the name Type
// (WindowService.CloseWindow's parameter) also binds here, so the class carries a System.Type and converts to and from
// it both ways. Linked in by CalFileCreator.csproj; the program's files are unchanged (as 032's standin/TypeFromProgID.cs).
namespace CalFileCreator.Services
{
    public sealed class Type
    {
        readonly System.Type type;

        Type(System.Type type)
        {
            this.type = type;
        }

        public static System.Type GetTypeFromProgID(string progID)
        {
            return global::PCDLRN.Host.GetTypeFromProgID(progID);
        }

        public static implicit operator Type(System.Type type)
        {
            return type == null ? null : new Type(type);
        }

        public static implicit operator System.Type(Type type)
        {
            return type?.type;
        }
    }
}
