' Stand-in for Marshal.GetActiveObject of the .NET Framework, which under Mono throws NotImplementedException:
' a program that looks up the running measuring host links this file in (its project holds
' <Compile Include="..\..\stubs\PCDLRN\link\GetActiveObject.vb" Link="GetActiveObject.vb" />); this class,
' being in the program's own source, is the one its calls of System.Runtime.InteropServices.Marshal bind to.
Namespace Global.System.Runtime.InteropServices
    Friend NotInheritable Class Marshal
        ''' <summary>The running object of the ProgId: the PCDLRN stand-in's host for "PCDLRN.Application".</summary>
        Public Shared Function GetActiveObject(ByVal progID As String) As Object
            Return Global.PCDLRN.Host.GetActiveObject(progID)
        End Function
    End Class
End Namespace
