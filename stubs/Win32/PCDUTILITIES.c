/* Stand-in for the measuring host's native utility library PCDUTILITIES.dll (not a Win32 DLL, but a native
   library like them, so it is built here the same way: libPCDUTILITIES.so beside each program by Win32.targets).
   GetProductVersion gives the version of the installed host; the host here is the PCDLRN stand-in, whose
   Application.VersionString (stubs/PCDLRN/HostParts.cs) gives the same text. */
const char *GetProductVersion(void)
{
    return "PCDLRN stand-in 1.0";
}
