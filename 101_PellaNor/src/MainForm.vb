Option Strict Off
Option Explicit On
Public Class MainForm
    Private Const BM_CLICK As Long = &HF5

    Private WithEvents TcpSender As TCP_Com
    Private WithEvents PcdSide As PcdAdapter

    ''' <summary>
    ''' Sentinel for an unknown wrist limit. The limits start at this value, and a received limit
    ''' equal to it leaves its flag unset, so PLUS and NEG stay refused.
    ''' </summary>
    Const INVALID_ANGLE_LIMIT As Integer = -9999
    ''' <summary>
    ''' 1 means learn and 0 means execute. setLearnScreen treats -1 like "not learn", so the first
    ''' request for the learn screen always sends SCREEN:LEARN.
    ''' </summary>
    Private InLearnScreen As Integer = -1   'A value of -1 means we don't know what screen is currently active

    ''' <summary>
    ''' PcdEvents ignores a message identical to this one, so a poll that reports the same thing
    ''' again sends nothing to the peer.
    ''' </summary>
    Private PreviousMessage As String
    Private ABAngles As New ABcounter
    ''' <summary>
    ''' Held from an "A" message until the next "B" message, which presets both angles together.
    ''' </summary>
    Private AAngle As Double            'A-Bridge Angle
    ''' <summary>
    ''' Replaced only by a positive RO_UPDATE value.
    ''' </summary>
    Private RO_Interval As Integer = 1000
    ''' <summary>
    ''' strCurStat comes from "S" messages and strHitCt from "H" messages, padded to three
    ''' characters; the two together make the BANNER2 text.
    ''' </summary>
    Private strCurStat As String
    Private strHitCt As String
    Private strVersion As String
    ''' <summary>
    ''' Integer bounds that PLUS and NEG check the resulting angle against. They are filled from
    ''' WristMaxA, WristMinA, WristMaxB and WristMinB lines.
    ''' </summary>
    Private iMaxA As Integer = INVALID_ANGLE_LIMIT
    Private iMinA As Integer = INVALID_ANGLE_LIMIT
    Private iMaxB As Integer = INVALID_ANGLE_LIMIT
    Private iMinB As Integer = INVALID_ANGLE_LIMIT
    ''' <summary>
    ''' All four flags must be True before PLUS or NEG is applied; otherwise rcv answers REINIT:
    ''' instead.
    ''' </summary>
    Private bMaxA As Boolean = False
    Private bMaxB As Boolean = False
    Private bMinA As Boolean = False
    Private bMinB As Boolean = False
    ''' <summary>
    ''' Set by an ITERATE line and handed to PcdSide.InsertTip.
    ''' </summary>
    Private bIterateProbes As Boolean
    ''' <summary>
    ''' In the branches below, 1 selects the A angle and 2 the B angle; any other value means
    ''' neither is selected.
    ''' </summary>
    Private iCurWrist As Integer = 0
    ''' <summary>
    ''' When True, each readout timer tick feeds a made-up X/Y/Z readout string into PcdEvents.
    ''' </summary>
    Private bSimulateReadouts As Boolean = False
    ''' <summary>
    ''' Millisecond time of the last select, PLUS or NEG. tmrReadouts_Tick compares it against
    ''' lABTimeout.
    ''' </summary>
    Private lAngleSelectTime As Int64 = 0
    Private strLastBanner2 As String = ""
    ''' <summary>
    ''' When True, no TcpSender is created, and Send only logs.
    ''' </summary>
    Private bCrippleCommunications As Boolean = False
    ''' <summary>
    ''' Selection timeout in milliseconds, taken from an ABTimeout line. With the default of 0, a
    ''' selection is cleared on the first timer tick that sees any elapsed millisecond.
    ''' </summary>
    Private lABTimeout As Int64 = 0
    ''' <summary>
    ''' The static counter runs 1 to 9999 and then wraps to 1. The tenth call returns "0010:", and
    ''' the call after "9999:" returns "0001:".
    ''' </summary>
    Private Function GetNextTag() As String
        Static n As Integer
        n = n + 1
        If n > 9999 Then
            n = 1
        End If
        GetNextTag = n.ToString("D4") + ":"
    End Function

    Private Sub MainForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    End Sub

    ''' <summary>
    ''' The debugger is created first because Send and rcv write to it. The socket is opened before
    ''' the adapter loop starts, so notifications raised by the loop can be sent on.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        swDebugger = New DebugWriter("")
        strVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()

        If Not bCrippleCommunications Then
            TcpSender = New TCP_Com(2222, "127.0.0.1", 3333)

            TcpSender.Open()
        Else
            Me.Opacity = 100
            Me.ShowInTaskbar = True
        End If

        PcdSide = New PcdAdapter()

        PcdSide.StartLoop(200)
        PcdSide.RequestRefresh() 'to make sure selection set is cleared
    End Sub
    ''' <summary>
    ''' Each outgoing message gets the next tag, so "BANNER2:" might go out as "0042:BANNER2:".
    ''' Because of On Error Resume Next, a failing socket send still gets logged.
    ''' </summary>
    Private Sub Send(ByVal msg As String)
        On Error Resume Next
        Dim SuperMsg As String
        SuperMsg = GetNextTag() & msg
        If Not bCrippleCommunications Then TcpSender.Send(SuperMsg)
        LogText("-->-" + SuperMsg)
        swDebugger.Send("-->-" + SuperMsg)
    End Sub
    ''' <summary>
    ''' One datagram may hold several CR-separated lines, and each line is split on ":" with
    ''' fields(0) as its key. Under On Error Resume Next, a bad conversion or a missing field skips
    ''' only the failing statement, and the remaining lines are still processed.
    ''' </summary>
    Private Sub rcv(ByVal command As String) Handles TcpSender.DatagramNotify
        Dim fields() As String = Nothing
        On Error Resume Next
        Dim lineitems() As String
        Dim charcount As Integer
        Dim sLine As String

        Dim TempWrist0 As Double
        Dim TempWrist5 As Double
        Dim dNegDelta As Double
        Dim dNegAngle As Double

        lineitems = command.Split(vbCr)
        For Each sLine In lineitems
            swDebugger.Send("-<--" + sLine + " before split")
            fields = sLine.Split(":")
            charcount = fields.Count()

            LogText("-<--" + sLine)
            swDebugger.Send("-<--" + sLine + ", field count=" + CStr(charcount))
            ' Lines of six characters or fewer are ignored: "ABC:1" is dropped, while "COM:DONE"
            ' (8 characters) is handled.
            If sLine.Length > 6 And charcount > 0 Then
                ' Only the first three characters are compared, so any key starting with COM is
                ' treated as a command.
                If Mid(fields(0), 1, 3) = "COM" Then
                    If fields(1) = "SELECT" Then
                        ' A new A/B choice is selected and timestamped, and the peer's highlights
                        ' are set so that only one side shows as selected. Any other SELECT clears
                        ' the selection.
                        If ABAngles.IsDifferentAB(fields(2)) Then
                            swDebugger.Send("-<-- PARSE MSG: ABAngles.IsDifferentAB(fields(2))")
                            lAngleSelectTime = DateTime.Now.Ticks / TimeSpan.TicksPerMillisecond
                            ABAngles.SelectAB(fields(2))
                            iCurWrist = ABAngles.GetSelectedAB()
                            If iCurWrist = 1 Then
                                Send("SELECTA:1")
                                Send("SELECTB:0")
                            ElseIf iCurWrist = 2 Then
                                Send("SELECTB:1")
                                Send("SELECTA:0")
                            End If
                        Else
                            'Clear SELECTA and B
                            ABAngles.SelectAB("N")
                            ' iCurWrist still holds the previous choice at this point, so only
                            ' that side's highlight is turned off.
                            If iCurWrist = 1 Then
                                Send("SELECTA:0")
                            ElseIf iCurWrist = 2 Then
                                Send("SELECTB:0")
                            End If
                            PcdSide.RequestRefresh()   'to make sure selection set is cleared
                        End If
                    ElseIf fields(1) = "NEG" Then
                        ' The new angle is worked out from the current pair before Decrement runs,
                        ' and it is refused if it falls below the minimum. With A at 10 and MinA
                        ' -5, a delta of 15 gives -5, which is accepted; a delta of 16 gives -6,
                        ' which sends "Invalid Angle Selected".
                        If bMinA And bMaxA And bMinB And bMaxB Then
                            iCurWrist = ABAngles.GetSelectedAB()
                            If iCurWrist > 0 Then
                                ' fields(2) is converted implicitly under Option Strict Off;
                                ' non-numeric text raises an error that On Error Resume Next
                                ' skips.
                                dNegDelta = fields(2)
                                ' The ByRef form fills both current angles; the form without
                                ' arguments supplies the text for UPDATEAB.
                                ABAngles.GetAB(TempWrist0, TempWrist5)
                                ' Restamping the time on every nudge keeps the selection from
                                ' timing out while it is being adjusted.
                                lAngleSelectTime = DateTime.Now.Ticks / TimeSpan.TicksPerMillisecond
                                If iCurWrist = 1 Then
                                    dNegAngle = TempWrist0 - dNegDelta
                                    swDebugger.Send("NEG command - MinA:" & iMinA & " UpdatedAngle:" & dNegAngle)
                                    If dNegAngle >= iMinA Then
                                        ABAngles.Decrement(fields(2))
                                        Send("UPDATEAB:" + ABAngles.GetAB)
                                    Else
                                        Send("BANNER2:Invalid Angle Selected")
                                        swDebugger.Send("Invalid Angle Selected")
                                    End If
                                ElseIf iCurWrist = 2 Then
                                    dNegAngle = TempWrist5 - dNegDelta
                                    swDebugger.Send("NEG command - MinB:" & iMinB & " UpdatedAngle:" & dNegAngle)
                                    If dNegAngle >= iMinB Then
                                        ABAngles.Decrement(fields(2))
                                        Send("UPDATEAB:" + ABAngles.GetAB)
                                    Else
                                        Send("BANNER2:Invalid Angle Selected")
                                        swDebugger.Send("Invalid Angle Selected")
                                    End If
                                End If
                            End If
                        Else
                            'If we don't have all of the AB min/max values, then join or reinit.
                            Send("REINIT:")
                        End If
                    ElseIf fields(1) = "PLUS" Then
                        ' This mirrors NEG against the maximum. With B at 80 and MaxB 90, a delta
                        ' of 15 gives 95, which is refused; a delta of 10 gives 90, which is
                        ' accepted.
                        If bMinA And bMaxA And bMinB And bMaxB Then
                            iCurWrist = ABAngles.GetSelectedAB()
                            If iCurWrist > 0 Then
                                Dim dTemp As Double
                                Dim dTempWrist0 As Double
                                Dim dTempWrist5 As Double

                                dTemp = fields(2)
                                ABAngles.GetAB(dTempWrist0, dTempWrist5)
                                lAngleSelectTime = DateTime.Now.Ticks / TimeSpan.TicksPerMillisecond
                                If iCurWrist = 1 Then
                                    dTemp = dTempWrist0 + dTemp
                                    swDebugger.Send("PLUS command - MaxA:" & iMaxA & " UpdatedAngle:" & dTemp)
                                    If dTemp <= iMaxA Then
                                        ABAngles.Increment(fields(2))
                                        Send("UPDATEAB:" + ABAngles.GetAB)
                                    Else
                                        Send("BANNER2:Invalid Angle Selected")
                                        swDebugger.Send("Invalid Angle Selected")
                                    End If
                                ElseIf iCurWrist = 2 Then
                                    dTemp = dTempWrist5 + dTemp
                                    swDebugger.Send("PLUS command - MaxB:" & iMaxB & " UpdatedAngle:" & dTemp)
                                    If dTemp <= iMaxB Then
                                        ABAngles.Increment(fields(2))
                                        Send("UPDATEAB:" + ABAngles.GetAB)
                                    Else
                                        Send("BANNER2:Invalid Angle Selected")
                                        swDebugger.Send("Invalid Angle Selected")
                                    End If
                                End If
                            End If
                        Else
                            'If we don't have all of the AB min/max values, then join or reinit.
                            Send("REINIT:")
                        End If
                    ElseIf fields(1) = "INSERT_TIP" Then
                        swDebugger.Send("Insert Tip Pressed")
                        ' InsertTip can return Nothing, in which case no tip command is executed.
                        Dim pcdinserttip As PCDLRN.Command = PcdSide.InsertTip(bIterateProbes)
                        If Not pcdinserttip Is Nothing Then
                            PcdSide.ExecuteTipCommand(pcdinserttip)
                        End If
                    ElseIf fields(1) = "ROTATE" Then
                        ' Only acts when an angle is selected. Both current angles go to
                        ' RotateProbe, and the selection is then cleared. The 1.5 s sleep holds up
                        ' the handling of the remaining lines before the peer's highlights are
                        ' reset.
                        iCurWrist = ABAngles.GetSelectedAB()
                        swDebugger.Send("Button Rotate Pressed")
                        If iCurWrist > 0 Then
                            Dim dTempWrist0 As Double
                            Dim dTempWrist5 As Double
                            ABAngles.GetAB(dTempWrist0, dTempWrist5)
                            PcdSide.RotateProbe(dTempWrist0, dTempWrist5)

                            ABAngles.SelectAB("N")
                            System.Threading.Thread.Sleep(1500)
                            Send("SELECTA:0")
                            Send("SELECTB:0")
                            PcdSide.RequestRefresh()   'to make sure selection set is cleared
                        End If
                    ElseIf fields(1) = "DONE" Then
                        PcdSide.MsgDone()
                    ElseIf fields(1) = "DELPT" Then
                        swDebugger.Send("Send DELPT to PCD")
                        PcdSide.MsgDel()
                    ElseIf fields(1) = "MOVEPT" Then
                        ' MOVEPT is ignored while the adapter's bInsertMovePt flag is set.
                        If Not PcdSide.bInsertMovePt Then
                            swDebugger.Send("Send MOVEPT to PCD")
                            PcdSide.MsgClp()
                        End If
                    ElseIf fields(1) = "STOP" Then
                        swDebugger.Send("Send STOP to PCD")
                        PcdSide.MsgStop()
                    ElseIf fields(1) = "CANCEL" Then
                        swDebugger.Send("Send CANCEL to PCD")
                        PcdSide.MsgCancel()
                    ElseIf fields(1) = "CONTINUE" Then
                        swDebugger.Send("Send CONTINUE to PCD")
                        PcdSide.MsgContinue()
                        ' The empty payloads clear the peer's command and error displays.
                        Send("UPDATECOMMAND:")
                        Send("UPDATEERROR:")
                    ElseIf fields(1) = "MSGRESP" Then
                        ' Acts only on exactly three fields, such as "COM:MSGRESP:OK". If the
                        ' adapter holds a message box object, its button is pressed; otherwise the
                        ' response goes to the window handle in iCurHwnd.
                        swDebugger.Send("MsgResp - fields ct: " & fields.Count)
                        If fields.Count = 3 Then
                            swDebugger.Send("MsgResp - Button: " & fields(2))
                            If PcdSide.m_pcdMsgBox IsNot Nothing Then
                                PcdSide.m_pcdMsgBox.PressButton(fields(2))
                                swDebugger.Send("Called m_pcdMsgBox.PressButton")
                            Else
                                swDebugger.Send("Calling PcdSide.SendMsgResponse: iCurHwnd - " & PcdSide.iCurHwnd & " Field(2) - " & fields(2))
                                PcdSide.SendMsgResponse(PcdSide.iCurHwnd, fields(2))
                                swDebugger.Send("Called PcdSide.SendMsgResponse")
                            End If
                        End If
                    End If
                ElseIf fields(0) = "WristMaxA" Then
                    On Error Resume Next
                    ' The text is converted to Integer. A value of -9999 stores the sentinel but
                    ' leaves the flag as it was.
                    iMaxA = fields(1) 'max axis 2 value setting changes filling of SELECTA from INIT to Learn
                    If iMaxA <> INVALID_ANGLE_LIMIT Then bMaxA = True
                    On Error GoTo 0
                ElseIf fields(0) = "WristMinA" Then
                    On Error Resume Next
                    iMinA = fields(1)
                    If iMinA <> INVALID_ANGLE_LIMIT Then bMinA = True
                    On Error GoTo 0
                ElseIf fields(0) = "WristMaxB" Then
                    On Error Resume Next
                    iMaxB = fields(1)
                    If iMaxB <> INVALID_ANGLE_LIMIT Then bMaxB = True
                    On Error GoTo 0
                ElseIf fields(0) = "WristMinB" Then
                    On Error Resume Next
                    iMinB = fields(1)
                    If iMinB <> INVALID_ANGLE_LIMIT Then bMinB = True
                    On Error GoTo 0
                ElseIf fields(0) = "RO_UPDATE" Then
                    'UPDATE1:time in milliseconds
                    On Error Resume Next
                    Dim temp As Integer
                    ' Only positive values are applied, so "RO_UPDATE:0" leaves the interval
                    ' unchanged.
                    temp = fields(1)
                    If temp > 0 Then RO_Interval = temp
                    On Error GoTo 0
                ElseIf fields(0) = "ITERATE" Then
                    'Iterate Variable:TRUE or FALSE
                    On Error Resume Next
                    ' Only the exact text "TRUE" turns iteration on; "true" or anything else turns
                    ' it off.
                    If fields(1) = "TRUE" Then
                        bIterateProbes = True
                    Else
                        bIterateProbes = False
                    End If
                    On Error GoTo 0
                ElseIf fields(0) = "DEBUGNAME" Then
                    'Reinitialize debugger.
                    On Error Resume Next
                    LogText("Got DebugName: " & fields(1))
                    ' Replaces the debug writer with one named "bridge_" plus the given name; an
                    ' empty name keeps the current writer.
                    If fields(1).Length > 0 Then
                        swDebugger = New DebugWriter("bridge_" & fields(1))
                    End If
                    On Error GoTo 0
                ElseIf fields(0) = "ABTimeout" Then
                    On Error Resume Next
                    LogText("Got ABTimeout: " & fields(1))
                    If fields(1).Length > 0 Then lABTimeout = CLng(fields(1))
                    On Error GoTo 0
                ElseIf fields(0) = "VERSION" Then
                    ' Replies with the assembly version read in MainForm_Load.
                    Send("VERSION:" & strVersion)
                End If
            End If
        Next
    End Sub
    Private Sub rcvError(ByVal msg As String) Handles TcpSender.Sock_Error
    End Sub

    ''' <summary>
    ''' The closing screen and banners are sent before the socket is closed, because Send cannot
    ''' reach the peer afterwards. The adapter loop is stopped last.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Send("SCREEN:LEARN")
        Send("BANNER1: BRIDGE DEAD")
        Send("BANNER2:")
        If Not bCrippleCommunications Then TcpSender.Close()
        PcdSide.StopLoop()
    End Sub
    ''' <summary>
    ''' The second banner line: the status followed by the hit count. With no status yet, the hit count is
    ''' right-aligned in 34 columns; for example, a count of "5" becomes "  5" and then 31 more leading spaces
    ''' (34 spaces before any count has come).
    ''' </summary>
    Private Function HitCountBanner() As String
        If Not String.IsNullOrEmpty(strCurStat) Then Return strCurStat + strHitCt
        Return If(strHitCt, "").PadLeft(34)
    End Function
    Private Delegate Sub LogDelegate(ByVal [text] As String)
    ''' <summary>
    ''' Calls from other threads are marshalled to the UI thread with a blocking Invoke. The text is
    ''' appended and the box is scrolled to its end.
    ''' </summary>
    Private Sub LogText(ByVal text As String)
        If Me.InvokeRequired Then
            Dim d As LogDelegate = New LogDelegate(AddressOf LogText)
            Me.Invoke(d, New Object() {text})
            Return
        End If
        TextBox1.Text += Environment.NewLine & text
        TextBox1.Select(TextBox1.TextLength, 0)
        TextBox1.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' The first character of a message is its type and the rest is ShortMsg. The first new message
    ''' after start-up also sends STARTED once. Exact-text messages are checked before type
    ''' prefixes. All the work sits inside Try, so a failed parse, such as "Babc", is logged with
    ''' ***** instead of escaping the handler.
    ''' </summary>
    Private Sub PcdEvents(msg As String) Handles PcdSide.PCDNotify
        Static dLast As Date = Date.Now
        Static UndoneTicks As Int64 = 0

        If msg <> PreviousMessage Then
            PreviousMessage = msg
            Dim ShortMsg As String = msg.Substring(1)   'Message without the type indicator
            Dim MsgType As String = Mid(msg, 1, 1)  'Just the message type
            Dim Banner3 As String = ""  'makes it easy to clean up the commands, errors, etc.  (i.e. only when we change them)
            Dim Banner2 As String = ""
            Static JalnenoStart As Boolean = False

            If Not JalnenoStart Then
                JalnenoStart = True
                Send("STARTED")
            End If

            Try
                LogText(msg)
                If msg = "PCD_ON" Then
                    Send("ROI")
                    setLearnScreen(True)
                    Send("BANNER1: PCDMIS Running OK")
                    Send("BANNER2:")
                ElseIf msg = "PCD_NOPP" Then
                    setLearnScreen(True)
                    Send("BANNER1:NO ACTIVE MEAS ROUTINE")
                    Send("BANNER2:")
                ElseIf msg = "PCD_CLOSED" Then
                    Banner3 = "V" + strVersion + " NO PCDMIS"
                    Send("BANNER1:" + Banner3)
                    Send("BANNER2:")
                ElseIf msg = "PCD_OFF" Then
                    setLearnScreen(True)
                    Banner3 = "V" + strVersion + " NO PCDMIS"
                    Send("BANNER1:" + Banner3)
                    Send("BANNER2:")
                ElseIf msg = "PCD_PP_ACTIVE" Then
                    Send("BANNER1:PC-DMIS and MEAS ROUTINE Active")
                    Send("BANNER2:")
                    System.Threading.Thread.Sleep(1500)
                    PcdSide.RequestRefresh()
                    setLearnScreen(True)
                ElseIf MsgType = "X" Then
                    If Not PcdSide.bInsertingTip Then
                        Send("BANNER1:" + msg)
                    End If
                    UndoneTicks = DateTime.Now.Ticks()
                ElseIf msg = "EXECUTE" Then
                    ABAngles.SelectAB("N")  'Clear AB Angles
                    PcdSide.RequestRefresh()   'to make sure selection set is cleared
                    Send("BANNER2:")
                    setLearnScreen(False)
                    Send("UPDATECOMMAND:")
                    Send("UPDATEERROR:")
                ElseIf msg = "LEARN" Then
                    ABAngles.SelectAB("N")  'Clear AB Angles
                    PcdSide.RequestRefresh()   'to make sure selection set is cleared
                    setLearnScreen(True)
                ElseIf msg = "MSGRESP" Then
                    Send("CLOSEDIALOG")
                ElseIf msg = "CLR" Then
                    Send("UPDATECOMMAND:")
                    Send("UPDATEERROR:")
                ElseIf msg = "RESTART" Then
                    Send("RESTART:")
                ElseIf MsgType = "@" Then
                    LogText("PCD_VER: " + msg + "ShortMsg: " + ShortMsg)
                    Send("PCD_VER:" + ShortMsg)
                ElseIf MsgType = "#" Then
                    Send("UPDATECOMMAND:" + ShortMsg)
                ElseIf MsgType = "!" Then
                    Send("UPDATEERROR:" + ShortMsg)
                ElseIf MsgType = "A" Then
                    ' "A45" followed by "B-90" ends in Preset(45, -90), after which UPDATEAB and
                    ' BANNER2 are sent.
                    AAngle = Double.Parse(ShortMsg)
                ElseIf MsgType = "B" Then
                    Dim BAngle As Double = Double.Parse(ShortMsg)
                    ABAngles.Preset(AAngle, BAngle)
                    Send("UPDATEAB:" + ABAngles.GetAB)
                    Banner2 = HitCountBanner()
                    Send("BANNER2:" & Banner2)
                ElseIf MsgType = ";" Then '  A statement or question from the probe
                    If Not PcdSide.bInsertingTip Then
                        ' ParseComment writes the reformatted comment into Banner3 by reference.
                        ParseComment(ShortMsg, Banner3)
                        Send("SHOWPPCOMMENT:" + Banner3)
                    End If
                ElseIf MsgType = "$" Then
                    ' An unknown or execute screen gets the execute buttons; otherwise the learn
                    ' screen is sent again.
                    If InLearnScreen < 1 Then
                        Send("DRAWEXECUTEBUTTONS:")
                    Else
                        Send("SCREEN:LEARN")
                    End If
                ElseIf MsgType = "H" Then
                    ABAngles.SelectAB("N")
                    PcdSide.RequestRefresh()   'to make sure selection set is cleared
                    ' A hit count of "7" is stored as "  7", so the count keeps a fixed width
                    ' after the status text.
                    strHitCt = ShortMsg.PadLeft(3)
                    Banner2 = HitCountBanner()
                    Send("BANNER2:" & Banner2)
                ElseIf MsgType = "S" Then
                    ABAngles.SelectAB("N")
                    PcdSide.RequestRefresh()   'to make sure selection set is cleared
                    strCurStat = ShortMsg
                    Banner2 = ShortMsg + strHitCt
                    Send("BANNER2:" & Banner2)
                End If
            Catch ex As Exception
                LogText("***** " + ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Splits sIn at the first ";WAIBTN;"; the part before it has its line breaks joined with "::",
    ''' and the button part is appended unchanged. Because CR and LF are split separately,
    ''' "L1\r\nL2;WAIBTN;OK" becomes "L1::::L2;WAIBTN;OK". The marker must be present; otherwise
    ''' Substring throws, and PcdEvents catches and logs it.
    ''' </summary>
    Private Sub ParseComment(ByVal sIn As String, ByRef S1 As String)
        Dim iStr As Integer
        S1 = ""
        Dim i As Integer = sIn.IndexOf(";WAIBTN;")
        Dim S0 As String = sIn.Substring(0, i)
        Dim S3 As String = sIn.Substring(i)
        swDebugger.Send("ParseComment - Raw Msg: " & sIn)
        swDebugger.Send("ParseComment - Msg: " & S0)
        swDebugger.Send("ParseComment - Btns: " & S3)
        Dim s() As String = S0.Split(vbCrLf.ToCharArray())
        If s.Count > 0 Then
            For iStr = 0 To s.Count - 1
                If iStr = 0 Then
                    S1 = s(iStr)
                Else
                    S1 = S1 + "::" + s(iStr)
                End If
            Next
        End If
        S1 = S1 + S3
        swDebugger.Send("ParseComment - New Msg: " & S1)
    End Sub
    ''' <summary>
    ''' Sends only on a real change of screen. From -1, a learn request sends SCREEN:LEARN, while an
    ''' execute request sends nothing, because only state 1 moves to execute.
    ''' </summary>
    Private Sub setLearnScreen(ByVal bYes As Boolean)
        If bYes Then
            If InLearnScreen < 1 Then
                Send("SCREEN:LEARN")
                InLearnScreen = 1
            End If
        Else
            If InLearnScreen = 1 Then
                Send("SCREEN:EXECUTE")
                InLearnScreen = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the log clears it.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(sender As Object, e As EventArgs) Handles TextBox1.DoubleClick
        TextBox1.Text = ""
    End Sub


    ''' <summary>
    ''' Each tick does up to three jobs: it feeds a simulated readout, expires a stale A/B
    ''' selection, and confirms the OK button of a dialog raised during tip insertion.
    ''' </summary>
    Private Sub tmrReadouts_Tick(sender As Object, e As EventArgs) Handles tmrReadouts.Tick
        If bSimulateReadouts Then
            Randomize()
            Dim x As Double = 1234567 / Rnd() Mod 2000
            Dim y As Double = 1234567 / Rnd() Mod 2000
            Dim z As Double = 1234567 / Rnd() Mod 2000
            Dim msg As String = "X " & x.ToString("0.000") & "  Y " & y.ToString("0.000") & "  Z " & z.ToString("0.000")
            PcdEvents(msg)
        End If

        If ABAngles.GetSelectedAB() > 0 Then    'Timeout for AB Selection
            Dim lCurTime As Int64 = DateTime.Now.Ticks / TimeSpan.TicksPerMillisecond
            Dim strMsg As String
            strMsg = "Now: " & lCurTime & "  Selected: " & lAngleSelectTime & "  Diff: " & (lCurTime - lAngleSelectTime)
            swDebugger.Send(strMsg)
            Dim Banner2 As String
            ' With lABTimeout 5000 and a selection made at 1,000,000 ms, a tick at 1,005,001 gives
            ' a difference of 5001 and clears it; a tick at 1,005,000 does not. Clearing restores
            ' the status banner and both highlights, then calls GetActualAB on the adapter.
            If (lCurTime - lAngleSelectTime) > lABTimeout Then
                ABAngles.SelectAB("N")

                PcdSide.RequestRefresh()
                Banner2 = strCurStat + strHitCt
                Send("BANNER2:" & Banner2)
                Send("SELECTA:0")
                Send("SELECTB:0")

                PcdSide.GetActualAB()
            End If
        End If
        ' Waits one second, presses OK, and resets bInsertingTip so the X and ";" messages reach
        ' the peer again.
        If PcdSide.bInsertingTip And PcdSide.m_pcdMsgBox IsNot Nothing Then
            System.Threading.Thread.Sleep(1000)
            PcdSide.m_pcdMsgBox.PressButton(PCDLRN.ENUM_BUTTON_TYPE.BUTTON_TYPE_OK)
            PcdSide.bInsertingTip = False
        End If
    End Sub

    'Used for testing functions
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Stamps the time and selects "B", so the timeout path can be run by hand.
        lAngleSelectTime = DateTime.Now.Ticks / TimeSpan.TicksPerMillisecond
        ABAngles.SelectAB("B")
    End Sub

    'This closes the bridge program as the JALNENO closes
    Private Sub tmrJALNENO_Util_Tick(sender As Object, e As EventArgs) Handles tmrJALNENO_Util.Tick
        Dim uu As Process()
        uu = Process.GetProcessesByName("PCD_JALNENO_Util")
        ' An upper bound below zero means the array is empty, so no process with that name is
        ' running. The timer is disabled before Close so the form is closed only once, and closing
        ' runs MainForm_FormClosing.
        If uu.GetUpperBound(0) < 0 Then
            System.Threading.Thread.Sleep(1000)
            tmrJALNENO_Util.Enabled = False
            Me.Close()
        End If
    End Sub
End Class
