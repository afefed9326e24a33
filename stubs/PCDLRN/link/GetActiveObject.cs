// Stand-in for Marshal.GetActiveObject of the .NET Framework, which under Mono throws NotImplementedException:
// a program that looks up the running measuring host links this file in (its project holds
// <Compile Include="..\..\stubs\PCDLRN\link\GetActiveObject.cs" Link="GetActiveObject.cs" />); this class,
// being in the program's own source, is the one its calls of System.Runtime.InteropServices.Marshal bind to
// (warning CS0436, expected).
namespace System.Runtime.InteropServices
{
    internal static class Marshal
    {
        /// <summary>The running object of the ProgId: the PCDLRN stand-in's host for "PCDLRN.Application".</summary>
        public static object GetActiveObject(string progID)
        {
            return global::PCDLRN.Host.GetActiveObject(progID);
        }
    }
}
