Imports System.Diagnostics
Imports System.IO
Imports Xunit

Public Class MultiExecuteTests

    ' Iterative runs the count; continuous runs until a run is cancelled (OnEndExecution 2); prompt runs until the
    ' prompt is answered No.
    <Theory>
    <InlineData("iterative", 3, 0, 3)>
    <InlineData("continuous", 0, 2, 2)>
    <InlineData("prompt", 2, 0, 2)>
    Public Sub RunsTheActivePartProgramUntilItsModeStops(ByVal mode As String, ByVal count As Integer, ByVal cancelRun As Integer, ByVal runs As Integer)
        ' The program is written here with EXECUTIONS 0, so the number read back at the end counts
        ' only this run's executions.
        Dim prg As String = Path.Combine(Path.GetTempPath(), "MultiExecute" & Guid.NewGuid().ToString("N") & ".prg")
        File.WriteAllText(prg, "PCDLRN STAND-IN PART PROGRAM" & vbLf & "NAME BLOCK" & vbLf & "EXECUTIONS 0" & vbLf &
                          "COMMAND AUTO_PLANE" & vbLf & "ID 0 PLN1" & vbLf & "END" & vbLf)
        ' Mode, count and run to cancel go to Driver as three arguments, in the order its Main
        ' reads them.
        Dim info As New ProcessStartInfo("mono", """" & GetType(Driver).Assembly.Location & """ " & mode & " " & count & " " & cancelRun) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("PCDLRN_PARTPROGRAM") = prg
        info.EnvironmentVariables("USER32_WINDOWS") = "CytaVikIncPC-DMISWndClass"
        Using p As Process = Process.Start(info)
            Dim err = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(90000) Then
                p.Kill()
                ' After Kill the second wait makes ExitCode readable, so the assertion below
                ' reports the timeout as a failing exit.
                p.WaitForExit()
            End If
            Assert.True(p.ExitCode = 0, "exit " & p.ExitCode & ": " & err.Result)
        End Using

        ' Traced through Driver: iterative with 3 runs 3 times; continuous cancels run 2, leaving
        ' 2; prompt with count 2 answers Yes at prompt 1 and No at prompt 2, so 2 runs.
        Assert.Contains("EXECUTIONS " & runs & vbLf, File.ReadAllText(prg).Replace(vbCr, ""))
    End Sub

End Class
