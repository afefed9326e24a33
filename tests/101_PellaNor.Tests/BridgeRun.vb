Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Threading.Tasks

''' <summary>
''' One run of the bridge as it works on the desktop. The bridge looks for the host's process (PCDLRN) and the
''' utility's (PCD_JALNENO_Util) by name: here they are copies of sleep under those names. The bridge itself runs
''' (Driver "bridge") in a child mono process against the host stand-in holding a copy of Bracket.prg; Client is
''' the utility's connection to it.
''' </summary>
Friend NotInheritable Class BridgeRun
    Implements IDisposable

    ''' <summary>The BANNER2 of the hit count 0 with no status.</summary>
    Public Shared ReadOnly NoHitsBanner As String = "BANNER2:" & "0".PadLeft(34)
    Public ReadOnly PartFile As String
    Public ReadOnly Client As Client
    Private HostProcess As Process
    Private ReadOnly UtilityProcess, Bridge As Process
    Private ReadOnly BridgeLog As Task(Of String)
    Private ReadOnly Turn As Net.Sockets.TcpListener = HostTurn.Take()

    Public Sub New(Optional ByVal operatorCommand As String = "")
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        PartFile = Path.Combine(Path.GetTempPath(), "PellaNor" & Guid.NewGuid().ToString("N") & ".prg")
        File.Copy(Path.Combine(here, "Bracket.prg"), PartFile)
        HostProcess = StartNamed("PCDLRN")
        UtilityProcess = StartNamed("PCD_JALNENO_Util")
        Dim info As New ProcessStartInfo("mono", """" & GetType(Driver).Assembly.Location & """ bridge " & operatorCommand) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = here}
        info.EnvironmentVariables("PCDLRN_PARTPROGRAM") = PartFile
        info.EnvironmentVariables("PCDLRN_VISIBLE") = "1"
        info.EnvironmentVariables("USER32_WINDOWS") = "CytaVikIncPC-DMISWndClass"
        Bridge = Process.Start(info)
        BridgeLog = Bridge.StandardError.ReadToEndAsync()
        Try
            Client = New Client(TimeSpan.FromSeconds(30))
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Private Shared Function StartNamed(ByVal name As String) As Process
        Dim program As String = Path.Combine(Path.GetTempPath(), "pellanor-desktop", name)
        If Not File.Exists(program) Then
            Directory.CreateDirectory(Path.GetDirectoryName(program))
            File.Copy("/bin/sleep", program, True)
        End If
        Return Process.Start(New ProcessStartInfo(program, "300") With {.UseShellExecute = False})
    End Function

    ''' <summary>The host closes: its process ends (StartHost starts it again).</summary>
    Public Sub CloseHost()
        HostProcess.Kill()
        HostProcess.WaitForExit()
    End Sub

    Public Sub StartHost()
        HostProcess = StartNamed("PCDLRN")
    End Sub

    ''' <summary>The version the bridge reports: its assembly's.</summary>
    Public Shared ReadOnly Property BridgeVersion As String
        Get
            Return Reflection.AssemblyName.GetAssemblyName(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PellaNor.exe")).Version.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Waits until the bridge has attached to the host: the wrist's angles read, and the hit count sent after them
    ''' (which drops any axis selection); gives the messages so far, STARTED excepted.
    ''' </summary>
    Public Function WaitAttached() As List(Of String)
        Dim seen As List(Of String) = Client.Until("UPDATEAB:0.0 0.0", 60)
        seen.AddRange(Client.Until(NoHitsBanner, 60))
        seen.AddRange(Client.Until(NoHitsBanner, 60))
        Return seen
    End Function

    ''' <summary>The utility closes: the bridge follows it and the host writes the part program back; gives the file.</summary>
    Public Function Finish() As String
        Client.Dispose()
        UtilityProcess.Kill()
        If Not Bridge.WaitForExit(30000) Then Throw New TimeoutException("the bridge did not close: " & Log())
        Return File.ReadAllText(PartFile).Replace(vbCr, "")
    End Function

    ''' <summary>The bridge's log window, once it has ended.</summary>
    Public Function Log() As String
        If Not Bridge.HasExited Then Bridge.Kill()
        Return If(BridgeLog.Wait(5000), BridgeLog.Result, "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Client IsNot Nothing Then Client.Dispose()
        For Each p As Process In {Bridge, UtilityProcess, HostProcess}
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(5000)
        Next
        File.Delete(PartFile)
        Turn.Stop()
    End Sub
End Class
