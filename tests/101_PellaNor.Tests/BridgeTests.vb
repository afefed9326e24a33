Imports System.Linq
Imports Xunit

''' <summary>
''' The bridge between the host and the utility, run as on the desktop (BridgeRun): the utility's lines go in at
''' 127.0.0.1:2222, the bridge's tagged messages come back, the host stand-in's part program is read when it ends.
''' </summary>
Public Class BridgeTests

    ' The wrist limits the utility sends before it moves the wrist, and a selection that does not time out.
    Private Shared ReadOnly WristSetup As String() = {"WristMinA:0", "WristMaxA:90", "WristMinB:-180", "WristMaxB:180", "ABTimeout:60000"}

    <Fact>
    Public Sub AnnouncesItselfThenTheHostAndItsPartProgram()
        Using run As New BridgeRun()
            Assert.Equal("0001:STARTED", run.Client.NextMessage(TimeSpan.FromSeconds(30)))
            Dim seen As List(Of String) = run.WaitAttached()
            Dim noHost As Integer = seen.IndexOf("BANNER1:V" & BridgeRun.BridgeVersion & " NO PCDMIS")
            Dim hostVersion As Integer = seen.IndexOf("PCD_VER:1.0")
            Dim partProgram As Integer = seen.IndexOf("BANNER1:PC-DMIS and MEAS ROUTINE Active")
            Assert.True(noHost >= 0 AndAlso noHost < hostVersion AndAlso hostVersion < partProgram, String.Join(" | ", seen))

            ' Every message carries the next 4-digit tag.
            run.Client.Send("VERSION")
            Assert.Equal((seen.Count + 2).ToString("D4") & ":VERSION:" & BridgeRun.BridgeVersion, run.Client.NextMessage(TimeSpan.FromSeconds(10)))
        End Using
    End Sub

    ' What the utility sends (lines split at "|") and what the bridge answers, up to the VERSION sent last: a verb it
    ' does not know gets no answer; SELECT lights the axis asked for and turns the other off, and asked again turns
    ' it off; a NEG of a negative step turns the axis up.
    <Theory>
    <InlineData("VERSION", "VERSION:{0}")>
    <InlineData("COM:JUMP:1|VERSION", "VERSION:{0}")>
    <InlineData("ABTimeout:60000|COM:SELECT:A|COM:SELECT:B|COM:SELECT:B|VERSION", "SELECTA:1|SELECTB:0|SELECTB:1|SELECTA:0|SELECTB:0|VERSION:{0}")>
    <InlineData("WristMinA:0|WristMaxA:90|WristMinB:-180|WristMaxB:180|ABTimeout:60000|COM:SELECT:A|COM:NEG:-30|VERSION", "SELECTA:1|SELECTB:0|UPDATEAB:30.0 0.0|VERSION:{0}")>
    Public Sub AnswersTheUtility(ByVal lines As String, ByVal answers As String)
        Using run As New BridgeRun()
            run.WaitAttached()
            For Each line As String In lines.Split("|"c)
                run.Client.Send(line)
            Next
            Dim expected As String = String.Format(answers, BridgeRun.BridgeVersion)
            Assert.Equal(expected, String.Join("|", run.Client.Until("VERSION:" & BridgeRun.BridgeVersion)))
        End Using
    End Sub

    ' A step within the wrist's limits is taken and one beyond them refused; ROTATE turns the wrist to the angles
    ' taken, and INSERT_TIP adds the tip of the wrist's angles to the probe and a marked SET_ACTIVE_TIP of it to the
    ' part program, and the host's warning that the tip is not calibrated is answered OK.
    <Theory>
    <InlineData("COM:SELECT:A|COM:PLUS:30", "UPDATEAB:30.0 0.0", "T1A30B0", 30, 0)>
    <InlineData("COM:SELECT:B|COM:NEG:200", "BANNER2:Invalid Angle Selected", "T1A0B0", 0, 0)>
    Public Sub RotatesTheWristWithinItsLimitsAndInsertsItsTip(ByVal steps As String, ByVal answer As String, ByVal tip As String, ByVal a As Integer, ByVal b As Integer)
        Using run As New BridgeRun()
            run.WaitAttached()
            For Each line As String In WristSetup.Concat(steps.Split("|"c))
                run.Client.Send(line)
            Next
            run.Client.Until(answer)

            run.Client.Send("COM:ROTATE")
            Assert.Equal({"SELECTA:0", "SELECTB:0"}, run.Client.Until("SELECTB:0"))
            run.Client.Send("COM:INSERT_TIP")
            ' The wrist's angles as read back for the tip (the hit count may come first).
            Assert.Contains("UPDATEAB:" & a & ".0 " & b & ".0", run.Client.Until("CLOSEDIALOG", 30))

            Dim saved As String = run.Finish()
            Assert.Contains("TIP " & tip & " A=" & a & " B=" & b & vbLf, saved)
            Assert.EndsWith("COMMAND SET_ACTIVE_TIP MARKED" & vbLf & "ID 0 " & tip & vbLf & "END" & vbLf, saved)
        End Using
    End Sub

    ' The utility's connection is reset: the bridge takes the line it last read only once.
    <Fact>
    Public Sub TakesTheLastLineOnceWhenTheUtilityResetsTheConnection()
        Using run As New BridgeRun()
            run.WaitAttached()
            run.Client.Send("VERSION")
            run.Client.Until("VERSION:" & BridgeRun.BridgeVersion)
            run.Client.Reset()
            ' The driver samples the bridge's log every 100 ms: two seconds let the last lines in.
            Threading.Thread.Sleep(2000)
            run.Finish()
            Assert.Single(run.Log().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries), Function(l) l = "-<--VERSION")
        End Using
    End Sub

    ' The host closes and starts again with its part program: the bridge says the host is gone, then attaches to it
    ' again and announces the part program as at the start.
    <Fact>
    Public Sub AttachesAgainWhenTheHostRestarts()
        Using run As New BridgeRun()
            run.WaitAttached()
            run.CloseHost()
            run.Client.Until("BANNER1:V" & BridgeRun.BridgeVersion & " NO PCDMIS")
            run.StartHost()
            Dim seen As List(Of String) = run.Client.Until("BANNER1:PC-DMIS and MEAS ROUTINE Active", 60)
            Assert.Contains("PCD_VER:1.0", seen)
        End Using
    End Sub

    ' The host's message box goes to the utility with its buttons (4: Yes and No); the utility's answer presses it.
    <Fact>
    Public Sub PassesTheHostsMessageBoxToTheUtilityAndPressesItsAnswer()
        Using run As New BridgeRun("CLAMPED")
            run.Client.Until("SHOWPPCOMMENT:Is the part clamped?;WAIBTN;4", 60)
            run.Client.Send("COM:MSGRESP:7")
            run.Client.Until("CLOSEDIALOG")
            Assert.Contains(".Answer NO" & vbLf, run.Finish())
        End Using
    End Sub

End Class
