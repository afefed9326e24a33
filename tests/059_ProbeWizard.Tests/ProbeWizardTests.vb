Imports System.Diagnostics
Imports System.IO
Imports Xunit

''' <summary>
''' Runs the wizard on a copy of example/Bracket.prg (Driver.Main in a child process plays the operator: probe
''' NEWPROBE built from PROBEPH10M, PROBETP20 and TIP2BY20MM, tips A 0 to 30 by 15 at B 90) and reads the part
''' program the host saved.
''' </summary>
Public Class ProbeWizardTests

    <Fact>
    Public Sub Calibrate_inserts_the_load_command_and_calibrates_every_tip_of_the_built_probe_on_the_tool()
        ' Driver runs "calibrate" as Insert New on step 1, the three components on step 2, the
        ' default tips A 0 to 30 by 15 at B 90 on step 3, then SPHERE25 and Calibrate on step 4.
        Dim saved As String = RunWizard("calibrate")

        ' EndsWith makes the load command of NEWPROBE the last command of the saved program.
        Assert.EndsWith("COMMAND GET_PROBE_DATA" & vbLf & "FILE_NAME 0 NEWPROBE" & vbLf & "END" & vbLf, saved)
        ' The default tip T1A0B0 follows the connections and already carries TOOL=SPHERE25, so it
        ' is calibrated too; only DATE= is matched, never its value.
        Assert.Contains("PROBE NEWPROBE" & vbLf & "CONNECTION PROBEPH10M" & vbLf & "CONNECTION PROBETP20" & vbLf & "CONNECTION TIP2BY20MM" & vbLf &
                        "TIP T1A0B0 A=0 B=0 TOOL=SPHERE25 DATE=", saved)
        ' Start 0, end 30, increment 15 give A = 0, 15, 30, each at B 90, so three more calibrated
        ' tips.
        For Each tip As String In {"TIP T1A0B90 A=0 B=90 TOOL=SPHERE25 DATE=", "TIP T1A15B90 A=15 B=90 TOOL=SPHERE25 DATE=", "TIP T1A30B90 A=30 B=90 TOOL=SPHERE25 DATE="}
            Assert.Contains(tip, saved)
        Next
    End Sub

    <Theory>
    <InlineData("finish", True)>
    <InlineData("cancel", False)>
    Public Sub Finish_keeps_the_new_probe_and_Cancel_drops_it(ByVal button As String, ByVal kept As Boolean)
        Dim saved As String = RunWizard(button)

        ' The tips have no TOOL field because nothing was calibrated; the full sequence after the
        ' connections must appear exactly for Finish and be absent for Cancel.
        Assert.Equal(kept, saved.Contains("PROBE NEWPROBE" & vbLf & "CONNECTION PROBEPH10M" & vbLf & "CONNECTION PROBETP20" & vbLf & "CONNECTION TIP2BY20MM" & vbLf &
                                          "TIP T1A0B0 A=0 B=0" & vbLf & "TIP T1A0B90 A=0 B=90" & vbLf & "TIP T1A15B90 A=15 B=90" & vbLf & "TIP T1A30B90 A=30 B=90" & vbLf))
        ' Cancel leaves the name NEWPROBE nowhere in the file, neither as a probe nor in any other
        ' command.
        Assert.Equal(kept, saved.Contains("NEWPROBE"))
        ' Either button leaves a probe named PROBE1 in the saved program.
        Assert.Contains("PROBE PROBE1" & vbLf, saved)
    End Sub

    ''' <summary>
    ''' Worked cases: "0,15,15,,90,90" takes A 0 to 15 by 15 and B from 0 (empty) to 90 by 90,
    ''' giving A0B0 (the default tip, listed once) plus A0B90, A15B0 and A15B90; ",30,15,90,90,"
    ''' takes A from 0 to 30 by 15 at B 90.
    ''' </summary>
    <Theory>
    <InlineData("0,15,15,,90,90", "TIP T1A0B90 A=0 B=90", "TIP T1A15B0 A=15 B=0", "TIP T1A15B90 A=15 B=90")>
    <InlineData("0,0,,,90,90", "TIP T1A0B90 A=0 B=90")>
    <InlineData(",30,15,90,90,", "TIP T1A0B90 A=0 B=90", "TIP T1A15B90 A=15 B=90", "TIP T1A30B90 A=30 B=90")>
    Public Sub Equally_spaced_tips_start_at_0_where_the_start_is_left_empty(ByVal angles As String, ByVal ParamArray tips As String())
        ' Driver splits the text on commas; six texts select the equally spaced option and fill
        ' the six angle boxes in order.
        Dim saved As String = RunWizard("finish " & angles)

        ' The exact run of lines after TIP2BY20MM means the A0B0 combination produced by the grid
        ' must not be written a second time after the default tip.
        Assert.Contains("CONNECTION TIP2BY20MM" & vbLf & "TIP T1A0B0 A=0 B=0" & vbLf & String.Join(vbLf, tips) & vbLf, saved)
    End Sub

    <Theory>
    <InlineData(",90", "TIP T1A0B90 A=0 B=90")>
    <InlineData("15,", "TIP T1A15B0 A=15 B=0")>
    Public Sub A_single_tip_takes_0_for_an_angle_left_empty(ByVal angles As String, ByVal tip As String)
        ' Two texts make Driver choose the single tip option, with A in the first box and B in the
        ' second.
        Dim saved As String = RunWizard("finish " & angles)

        Assert.Contains("CONNECTION TIP2BY20MM" & vbLf & "TIP T1A0B0 A=0 B=0" & vbLf & tip & vbLf, saved)
    End Sub

    Private Shared Function RunWizard(ByVal job As String) As String
        ' A new GUID-named folder per run keeps runs apart; Bracket.prg is copied from the output
        ' folder so the original stays unchanged.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "059-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim prg As String = Path.Combine(dir, "Bracket.prg")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Bracket.prg"), prg)
        Dim info As New ProcessStartInfo("mono", """" & GetType(Driver).Assembly.Location & """ " & job) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("PCDLRN_PARTPROGRAM") = prg
        info.EnvironmentVariables("USER32_WINDOWS") = "CytaVikIncPC-DMISWndClass"
        Using p As Process = Process.Start(info)
            ' Standard error is drained asynchronously before waiting, so a full pipe cannot block
            ' the child.
            Dim err = p.StandardError.ReadToEndAsync()
            ' 90 seconds exceeds Driver's own 60-second deadline, so a stuck wizard normally exits
            ' itself with code 3 and its message first.
            If Not p.WaitForExit(90000) Then
                p.Kill()
                Assert.Fail("the wizard is still running")
            End If
            Assert.True(p.ExitCode = 0, "exit " & p.ExitCode & ": " & err.Result)
        End Using
        ' Carriage returns are removed so the vbLf-joined expectations match.
        Dim saved As String = File.ReadAllText(prg).Replace(vbCr, "")
        Directory.Delete(dir, True)
        Return saved
    End Function
End Class
