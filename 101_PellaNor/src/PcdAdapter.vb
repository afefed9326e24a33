' Bridges a PCDLRN measuring application to a host through a single event, PCDNotify, whose string
' payload carries a prefix or keyword telling the host what changed: angles, coordinates, status,
' dialog text, hit count or mode. A System.Timers.Timer created by StartLoop drives MainTimerLoop.
' That loop watches for the PCDLRN process, attaches over COM and fetches the active part program,
' machine and readout window. It drops those pointers again when the application hides, closes or
' has no programs. Execution events keep bInExecute current, and that flag blocks the machine
' custom commands in RotateProbe and GetActualAB while a program runs.
Imports PCDLRN
Imports System.Threading
Imports System.Timers


Public Class PcdAdapter
    ''' <summary>
    ''' IsPcdRunning calls this on the main window handle of the first process named PCDLRN to tell
    ''' a visible application from one that is shutting down or hidden.
    ''' </summary>
    Private Declare Function [IsWindowVisible] Lib "user32" (ByVal [hwnd] As IntPtr) As Integer
    Public Declare Function SendDlgItemMessage Lib "user32" Alias "SendDlgItemMessageW" (ByVal hDlg As Long, ByVal nIDDlgItem As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long
    Public Declare Function GetDlgItem Lib "user32" (ByVal hDlg As Long, ByVal nIDDlgItem As Long) As Long
    ''' <summary>
    ''' PostMessage queues the message and returns without waiting for the target window to handle
    ''' it.
    ''' </summary>
    Private Declare Function PostMessage Lib "user32.dll" Alias "PostMessageW" (ByVal hwnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long
    Private Const [ButtonValueOK] As Integer = 1
    Private Const [ButtonValueCancel] As Integer = 2
    Private Const [ButtonValueAbort] As Integer = 3
    Private Const [ButtonValueRetry] As Integer = 4
    Private Const [ButtonValueIgnore] As Integer = 5
    Private Const [ButtonValueYes] As Integer = 6
    Private Const [ButtonValueNo] As Integer = 7
    Private Const [ButtonValueClose] As Integer = 8
    Private Const [ButtonValueTryAgain] As Integer = 10
    Private Const [ButtonValueContinue] As Integer = 11
    Private Const [BM_CLICK] As Long = &HF5
    ''' <summary>
    ''' Timer interval in milliseconds; StartLoop replaces it.
    ''' </summary>
    Private loopTime As Integer = 1000
    ''' <summary>
    ''' Declared as Object, so calls such as VersionString, PartPrograms and Visible bind at run
    ''' time; it is Nothing while detached.
    ''' </summary>
    Private MyPCDMIS As Object
    ''' <summary>
    ''' Assigning these WithEvents fields connects the matching Handles methods, and setting them to
    ''' Nothing disconnects them.
    ''' </summary>
    Private WithEvents AppEvents As PCDLRN.ApplicationObjectEvents
    Private WithEvents MyPartProgram As PCDLRN.PartProgram
    Private WithEvents MyMachine As PCDLRN.Machine
    Private WithEvents DRO As PCDLRN.ReadoutWindow
    Private WithEvents MyExecWindow As PCDLRN.ExecutionWindow

    Public m_pcdMsgBox As PCDLRN.PCDMessageBox
    ''' <summary>
    ''' Text of the last reported readout coordinates, written by DROEvent and used by MsgClp as the
    ''' move point; Nothing until DROEvent first reports.
    ''' </summary>
    Dim lastX As String
    Dim lastY As String
    Dim lastZ As String
    Dim lastmessage As String
    Dim FtPanelMessage As String
    Dim Id As Integer
    Dim AAngle As Double
    Dim BAngle As Double
    Dim PreviousAAngle As Double = -999.0
    Dim PreviousBAngle As Double = -999.0
    ''' <summary>
    ''' When set, the next timer tick resends the hit count even if it has not changed; each poll
    ''' clears it.
    ''' </summary>
    Dim bRefresh As Boolean = False
    ''' <summary>
    ''' True from execution start or execution-dialog open until execution end or dialog close.
    ''' </summary>
    Dim bInExecute As Boolean = False
    Dim HitCount As Integer
    ''' <summary>
    ''' Starts at -99 so that the first hit count read normally differs and is sent.
    ''' </summary>
    Dim PreviousHitCount As Integer = -99
    Dim strCurStatus As String
    Private WithEvents pcdLoopTimer As System.Timers.Timer
    ''' <summary>
    ''' True once the COM attach in MainTimerLoop has succeeded.
    ''' </summary>
    Private bPcdOk As Boolean
    Public Event PCDNotify(ByVal message As String)
    Private WaitForWakeupFlag As Boolean = False
    Private bWeHavePartProgram As Boolean = False
    ''' <summary>
    ''' Makes PCD_PP_ACTIVE go out once per acquisition of a part program.
    ''' </summary>
    Private bNotified As Boolean = False
    Private bClosedLastPP As Boolean = False
    ''' <summary>
    ''' Result of IsPcdRunning, kept between ticks so it can react to changes.
    ''' </summary>
    Dim bPCD_Already_Running As Boolean = False
    ''' <summary>
    ''' True only while MsgClp is adding its move point.
    ''' </summary>
    Public bInsertMovePt As Boolean = False
    ''' <summary>
    ''' Last angles read by GetActualAB; InsertTip builds its new tip from them.
    ''' </summary>
    Public dActualA As Double = 0.0
    Public dActualB As Double = 0.0
    Public strCurDialogMsg As String = ""
    Public iCurHwnd As Integer = 0

    Dim strLastPCDMsgClosed As String = ""
    Public bInsertingTip As Boolean = False
    ''' <summary>
    ''' Sends PCD_OFF first, so the host starts in the detached state before the first tick.
    ''' </summary>
    Sub StartLoop(ByVal t As Integer)
        RaiseEvent PCDNotify("PCD_OFF")
        loopTime = t
        ' The WithEvents assignment connects MainTimerLoop. The timer repeats by default and
        ' raises Elapsed on thread-pool threads.
        pcdLoopTimer = New System.Timers.Timer(loopTime)
        pcdLoopTimer.Enabled = True
    End Sub
    Sub StopLoop()
        ' The sleep gives a tick already in progress half a second, but it does not wait for that
        ' tick to end.
        pcdLoopTimer.Enabled = False
        System.Threading.Thread.Sleep(500)
    End Sub
    ''' <summary>
    ''' Posts message &amp;H111 to hWnd with the button value as wParam; errors are only logged.
    ''' </summary>
    Public Sub SendMsgResponse(ByVal hWnd As Long, ByVal lButton As Long)
        Try
            swDebugger.Send("SendMsgResponse: PostMessage: hWnd: " & hWnd.ToString & "Button: " & lButton.ToString)
            PostMessage(hWnd, &H111, lButton, 0)
        Catch ex As Exception
            swDebugger.Send("SendMsgResponse ERROR: " & ex.ToString())
        End Try
    End Sub
    Public Sub MsgStop()
        Try
            ' The execution window is fetched again on each call; any failure is swallowed,
            ' including when no part program is held.
            MyExecWindow = MyPartProgram.GetExecutionWindow(1)
            MyExecWindow.stop()
        Catch
        End Try
    End Sub
    Public Sub MsgContinue()
        Try
            ' After PressDone, CLR tells the host to clear its prompt; it is not sent if PressDone
            ' throws.
            MyMachine.PressDone()
            RaiseEvent PCDNotify("CLR")
        Catch
        End Try
    End Sub
    Public Sub MsgCancel()
        Try
            MyExecWindow = MyPartProgram.GetExecutionWindow(1)
            MyExecWindow.CancelExecution()
            RaiseEvent PCDNotify("CLR")
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Adds a tip at the current head angles to the active probe and builds an unexecuted
    ''' SET_ACTIVE_TIP command naming that tip; the caller passes the result to ExecuteTipCommand.
    ''' </summary>
    Public Function InsertTip(ByVal bLocIterate As Boolean) As PCDLRN.Command
        Try
            Dim Index As Integer = 1
            Dim ProbeIndex As Integer = 1
            Dim itipNum As Integer
            Dim ActiveProbeName As String
            Dim Probe As PCDLRN.probe
            Dim ProbeTip As PCDLRN.Tip
            Dim nameID As String
            Dim ntcXpos As Double
            Dim ntcYpos As Double
            Dim ntcZpos As Double
            Dim mycmd As PCDLRN.Command
            bInsertingTip = True
            ' Refreshes dActualA and dActualB so the tip matches the head's present angles.
            GetActualAB()
            ActiveProbeName = MyPartProgram.CurrentProbeName
            If ActiveProbeName.Length > 0 Then
                swDebugger.Send("InsertTip: Current Probe Name: " & ActiveProbeName)
                If bLocIterate Then
                    ' A linear search on exact case-sensitive name; when no probe matches,
                    ' ProbeIndex stays 1 and the first probe is used.
                    Do Until Index > MyPartProgram.Probes.Count
                        Probe = MyPartProgram.Probes.Item(Index)
                        swDebugger.Send("InsertTip: Local Probe Name(" & Index.ToString() & "): " & Probe.Name)
                        If (String.Compare(ActiveProbeName, Probe.Name) = 0) Then
                            ProbeIndex = Index
                            swDebugger.Send("InsertTip: Found Probe: " & ProbeIndex.ToString())
                            Exit Do
                        End If
                        Index += 1
                    Loop
                    Probe = MyPartProgram.Probes.Item(ProbeIndex)
                Else
                    Probe = MyPartProgram.Probes.Item(ActiveProbeName)
                End If

                If (Not (Probe Is Nothing)) Then
                    swDebugger.Send("InsertTip: Tip Count Before Add: " & CStr(Probe.Tips.Count()))
                    ' Tips.Add returns the index that is used below to read the new tip back.
                    itipNum = Probe.Tips.Add(dActualA, dActualB)
                    swDebugger.Send("InsertTip: Add Tip(" & CStr(dActualA) & ", " & CStr(dActualB) & ") returned: " & CStr(itipNum))
                    swDebugger.Send("InsertTip: Tip Count After Add: " & CStr(Probe.Tips.Count()))

                    MyPartProgram.Probes.SaveChanges()
                    swDebugger.Send("InsertTip: Tip Count After SaveChanges: " & CStr(Probe.Tips.Count()))

                    ProbeTip = Probe.Tips.Item(itipNum)
                    swDebugger.Send("InsertTip: Tip Data(a:" & CStr(ProbeTip.a) & ", b:" & CStr(ProbeTip.b) & ", TheoAngle:" & CStr(ProbeTip.C) & ", I:" & CStr(ProbeTip.IJK.I) & ", J:" & CStr(ProbeTip.IJK.J) & ", K:" & CStr(ProbeTip.IJK.K))
                    swDebugger.Send("InsertTip: Tip Data2(Date:" & ProbeTip.Date & ", diam:" & CStr(ProbeTip.diam) & ", DMISLabel:" & ProbeTip.DMISLabel & ", ID:" & ProbeTip.ID)
                    nameID = ProbeTip.ID
                    ntcXpos = ProbeTip.IJK.I
                    ntcYpos = ProbeTip.IJK.J
                    ntcZpos = ProbeTip.IJK.K
                    Probe = Nothing
                    ProbeTip = Nothing

                    ' The tip ID read back above becomes the command's ID field. The five-second
                    ' sleep then blocks the calling thread before the command is returned.
                    mycmd = MyPartProgram.Commands.Add(PCDLRN.OBTYPE.SET_ACTIVE_TIP, True)
                    mycmd.Marked = True
                    mycmd.PutText(nameID, PCDLRN.ENUM_FIELD_TYPES.ID, 0)
                    System.Threading.Thread.Sleep(5000)
                    Return mycmd
                End If
            End If
            ' Reached when the current probe name is empty or no probe was found; the return below
            ' follows a logged exception.
            Return Nothing
        Catch ex As Exception
            swDebugger.Send("INSERT_TIP ERROR: " & ex.ToString())
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Runs the command as given; a Nothing argument raises here, since nothing is caught.
    ''' </summary>
    Public Sub ExecuteTipCommand(ByVal cmd As PCDLRN.Command)
        swDebugger.Send("ExecuteTipCommand: Inserted tip now execute")
        cmd.Execute()
    End Sub
    Public Sub MsgDone()
        Try
            MyMachine.PressDone()
        Catch
        End Try
    End Sub
    Public Sub MsgDel()
        Try
            MyMachine.DeletePoint()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Inserts a MOVE_POINT at the last readout position from DROEvent; any failure is swallowed
    ''' and the flag is cleared either way.
    ''' </summary>
    Public Sub MsgClp()
        bInsertMovePt = True
        Try
            Dim cmd As PCDLRN.Command = MyPartProgram.Commands.Add(PCDLRN.OBTYPE.MOVE_POINT, True)
            cmd.Marked = True
            cmd.SetToggleString(1, PCDLRN.ENUM_FIELD_TYPES.NORM_RELEARN, 0)
            cmd.SetToggleString(1, PCDLRN.ENUM_FIELD_TYPES.COORD_TYPE, 0)
            cmd.PutText(lastX, PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0)
            cmd.PutText(lastY, PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0)
            cmd.PutText(lastZ, PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0)
        Catch
        End Try
        bInsertMovePt = False
    End Sub
    ''' <summary>
    ''' Makes the next timer tick resend the hit count.
    ''' </summary>
    Public Sub RequestRefresh()
        bRefresh = True
    End Sub
    Public Sub ResetRefresh()
        bRefresh = False
    End Sub
    ''' <summary>
    ''' Uses custom code 80, which the loop comment names as setting rotary probe angles, with A at
    ''' index 1 and B at index 2 of the output array; during execution it does nothing and says
    ''' nothing.
    ''' </summary>
    Public Sub RotateProbe(ByVal A As Double, ByRef B As Double)
        Dim Vector As PCDLRN.VariableArray
        Dim nums_in As PCDLRN.VariableArray
        Dim names_in As PCDLRN.VariableArray
        Dim output As PCDLRN.VariableArray
        Dim paraSize As Integer

        paraSize = 2
        Vector = MyMachine.GetArray()
        nums_in = MyMachine.GetArray()
        names_in = MyMachine.GetArray()
        output = MyMachine.GetArray()
        Dim code As Integer = 80

        output.SetSize(paraSize)
        output.SetValue(1, A)
        output.SetValue(2, B)
        If (Not bInExecute) Then
            swDebugger.Send("PcdAdapter:RotateProbe: 1.)" & CStr(output.GetValue(1)) & " 2.) " & CStr(output.GetValue(2)))
            MyMachine.ExecuteCustomCommand(code, names_in, output, Vector, nums_in)
        End If

    End Sub
    ''' <summary>
    ''' Uses custom code 81 to read the actual angles, takes A and B from nums_in indices 1 and 2,
    ''' and raises them as "A" and "B" messages; for example 45 and -90 give "A45" and "B-90". Does
    ''' nothing while no machine is held.
    ''' </summary>
    Public Sub GetActualAB()
        If (Not (MyMachine Is Nothing)) Then
            Dim Vector As PCDLRN.VariableArray
            Dim nums_in As PCDLRN.VariableArray
            Dim names_in As PCDLRN.VariableArray
            Dim output As PCDLRN.VariableArray
            Vector = MyMachine.GetArray()
            nums_in = MyMachine.GetArray()
            names_in = MyMachine.GetArray()
            output = MyMachine.GetArray()
            Dim code As Integer = 81
            If (Not bInExecute) Then
                MyMachine.ExecuteCustomCommand(code, names_in, output, Vector, nums_in)
                swDebugger.Send("GetActualAB: ExecuteCustomCommand")

            End If
            swDebugger.Send("GetActualAB: 0.)" & CStr(nums_in.GetValue(0)) & " 1.) " & CStr(nums_in.GetValue(1)) & " 2.) " & CStr(nums_in.GetValue(2)) & " 3.) " & CStr(nums_in.GetValue(3)))
            dActualA = nums_in.GetValue(1)
            dActualB = nums_in.GetValue(2)
            RaiseEvent PCDNotify("A" & dActualA.ToString())
            RaiseEvent PCDNotify("B" & dActualB.ToString())
        End If
    End Sub
    ''' <summary>
    ''' Keeps the box in m_pcdMsgBox for the host and maps its buttons to a code. The first matching
    ''' case wins: OK with Cancel gives 2 whatever else is present, Yes/No/Cancel gives 5, and a box
    ''' matching no case sends 0, the same as Abort with Retry. The payload is
    ''' ";message;WAIBTN;code".
    ''' </summary>
    Public Sub PCDMsgBoxOpen(ByVal pcdMsgBox As PCDLRN.PCDMessageBox) Handles AppEvents.OnOpenPCDMessageBox
        Dim PcdButtonValue As Integer
        m_pcdMsgBox = pcdMsgBox
        swDebugger.Send("PCD_Event: PCDMsgBoxOpen: Caption:" & pcdMsgBox.Caption)

        ' Simplify when ever possible
        Dim OkButton As Boolean = pcdMsgBox.HasButton(PCDLRN.ENUM_BUTTON_TYPE.BUTTON_TYPE_OK)
        Dim CancelButton As Boolean = pcdMsgBox.HasButton(PCDLRN.ENUM_BUTTON_TYPE.BUTTON_TYPE_CANCEL)
        Dim YesButton As Boolean = pcdMsgBox.HasButton(PCDLRN.ENUM_BUTTON_TYPE.BUTTON_TYPE_YES)
        Dim NoButton As Boolean = pcdMsgBox.HasButton(PCDLRN.ENUM_BUTTON_TYPE.BUTTON_TYPE_NO)
        Dim AbortButton As Boolean = pcdMsgBox.HasButton(PCDLRN.ENUM_BUTTON_TYPE.BUTTON_TYPE_ABORT)
        Dim RetryButton As Boolean = pcdMsgBox.HasButton(PCDLRN.ENUM_BUTTON_TYPE.BUTTON_TYPE_RETRY)

        If OkButton And CancelButton Then
            PcdButtonValue = 2
        ElseIf OkButton Then
            PcdButtonValue = 1
        ElseIf YesButton And NoButton And CancelButton Then
            PcdButtonValue = 5
        ElseIf YesButton And NoButton Then
            PcdButtonValue = 4
        ElseIf AbortButton And RetryButton Then
            PcdButtonValue = 0
        ElseIf RetryButton And CancelButton Then
            PcdButtonValue = 3
        End If
        RaiseEvent PCDNotify(";" & pcdMsgBox.Message & ";WAIBTN;" & PcdButtonValue)
    End Sub
    ''' <summary>
    ''' Only logs the details; the host gets MSGRESP whichever button closed the box.
    ''' </summary>
    Public Sub PCDMsgBoxClose(ByVal pcdMsgBox As PCDLRN.PCDMessageBox, ByVal iButton As Integer) Handles AppEvents.OnClosePCDMessageBox
        swDebugger.Send("PCD_Event: PCDMsgBoxClose: Caption:" & pcdMsgBox.Caption)
        swDebugger.Send("PCD_Event: PCDMsgBoxClose: IsClosed:" & pcdMsgBox.IsClosed.ToString())
        swDebugger.Send("PCD_Event: PCDMsgBoxClose: Message:" & pcdMsgBox.Message)
        swDebugger.Send("PCD_Event: PCDMsgBoxClose: Button:" & iButton.ToString())
        RaiseEvent PCDNotify("MSGRESP")

    End Sub
    Public Sub ErrorUpdated2(ByVal msg As String)
        swDebugger.Send("PCD_Event: ExecuteDialogError:" & msg)
        ' The "!" prefix marks an execution error; the "#" prefix below marks an execution status.
        RaiseEvent PCDNotify("!" & msg)

    End Sub
    Public Sub MessageUpdated2(ByVal msg As String)
        swDebugger.Send("PCD_Event: ExecuteDialogStatus:" & msg)
        RaiseEvent PCDNotify("#" & msg)

    End Sub
    ''' <summary>
    ''' Sends coordinates only when some axis moved more than 0.01 from the last sent value. The
    ''' statics start at zero, so a first reading within 0.01 of the origin on all axes is not sent.
    ''' </summary>
    Private Sub DROEvent(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Static lastX As Double
        Static lastY As Double
        Static lastZ As Double

        If Math.Abs(lastX - x) > 0.01 Or Math.Abs(lastY - y) > 0.01 Or Math.Abs(lastZ - z) > 0.01 Then
            lastX = x
            lastY = y
            lastZ = z
            ' Me. reaches the string fields that the Static locals of the same names hide.
            Me.lastX = lastX.ToString
            Me.lastY = lastY.ToString
            Me.lastZ = lastZ.ToString
            Dim xm As String
            ' Each axis is padded to nine characters; for example x = 12.3456 becomes "X
            ' 12.346".
            xm = "X " & fformat(x)
            xm &= " Y " & fformat(y)
            xm &= " Z " & fformat(z)

            RaiseEvent PCDNotify(xm)

        End If
    End Sub
    Private Sub start_calibration(ByVal ppPartProgram As PCDLRN.PartProgram) Handles AppEvents.OnStartExecution
        ' Execution events from any other part program are ignored.
        If ppPartProgram IsNot MyPartProgram Then Return
        swDebugger.Send("PCD_Event: OnStartExecution")
        bInExecute = True

        RaiseEvent PCDNotify("EXECUTE")
    End Sub
    Private Sub end_calibration(ByVal ppPartProgram As PCDLRN.PartProgram, ByVal iTermType As Integer) Handles AppEvents.OnEndExecution
        If ppPartProgram IsNot MyPartProgram Then Return
        swDebugger.Send("PCD_Event: OnStartExecution")
        bInExecute = False
        RaiseEvent PCDNotify("LEARN")
        RequestRefresh()
    End Sub

    ''' <summary>
    ''' Raised by the held part program itself, so no program check is needed here.
    ''' </summary>
    Private Sub going_exec(ByVal ExecutionWindow As PCDLRN.ExecutionWindow) Handles MyPartProgram.OnOpenExecutionDialog
        swDebugger.Send("PCD_Event: OnOpenExecutionDialog")
        bInExecute = True
        RaiseEvent PCDNotify("EXECUTE")
    End Sub

    Private Sub going_man(ByVal ExecutionWindow As PCDLRN.ExecutionWindow) Handles MyPartProgram.OnCloseExecutionDialog
        swDebugger.Send("PCD_Event: OnEndExecution")
        ' After execution, the refresh makes the next tick resend the hit count, and the angles
        ' are read again now that custom commands are allowed.
        bInExecute = False
        RaiseEvent PCDNotify("LEARN")
        RequestRefresh()
        System.Threading.Thread.Sleep(100)
        GetActualAB()
    End Sub

    ''' <summary>
    ''' With more than one program open, the pointers are fetched again from whichever program is
    ''' active. With exactly one, it only records that the last program closed.
    ''' </summary>
    Public Sub ProgClosed(ByVal P As PCDLRN.PartProgram) Handles AppEvents.ApplicationClosePartProgram
        Dim PCDActiveParts As Integer
        PCDActiveParts = MyPCDMIS.partPrograms.count
        swDebugger.Send("PCD_Event: Program Closed")
        If PCDActiveParts > 1 Then
            bWeHavePartProgram = SetPartPointers()
            SignalNoActivePartProgram()

        End If
        If PCDActiveParts = 1 Then
            bClosedLastPP = True
        End If
    End Sub
    ''' <summary>
    ''' Truncates or pads the status to 34 characters behind a leading space; for example "Ready"
    ''' becomes " Ready" plus 29 spaces, sent as "S Ready...".
    ''' </summary>
    Public Sub StatusEvent(ByVal strNewStatus As String)

        swDebugger.Send("PCD_Event: UpdateStatusMessage:" & strNewStatus)
        If (strNewStatus.Length > 34) Then
            strCurStatus = " " & strNewStatus.Substring(0, 34)
        ElseIf (strNewStatus.Length < 34) Then
            strCurStatus = " " & strNewStatus.PadRight(34)
        Else
            strCurStatus = " " & strNewStatus
        End If
        RaiseEvent PCDNotify("S" & strCurStatus)
    End Sub
    'Can use this to startup PCDMIS - Parts load here, only want to do this once.
    Private Sub MainTimerLoop(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles pcdLoopTimer.Elapsed

        '     %QUAL = 80 -- Specifies code to set rotary probe to A/B angles
        '     %QUAL = 81 -- Specifies a code to return actual rotary probe angles to ftPanel.
        Static inLoop As Boolean = False
        ' These statics last across ticks; inLoop makes a tick that arrives while another is
        ' running return at once.
        Static WaitLoops As Integer = 0
        Static bWakeUpOnce As Boolean = False
        If (Not inLoop) Then
            inLoop = True
            If IsPcdRunning() Then
                If (Not bPcdOk) Then
                    ' PC-DMIS Started, lets get pointers
                    If (Not bWakeUpOnce) Then
                        bWakeUpOnce = True
                        swDebugger.Send("Getting PCD Info")
                        Try
                            ' Attaches to the application over COM. Assigning AppEvents below
                            ' connects every Handles AppEvents method.
                            MyPCDMIS = CreateObject("PCDLRN.Application")
                            swDebugger.Send("PC-DMIS Version String " & MyPCDMIS.VersionString())
                            swDebugger.Send("PC-D0MIS Major Version " & MyPCDMIS.MajorVersion().ToString)
                            swDebugger.Send("PC-DMIS Minor Version " & MyPCDMIS.MinorVersion().ToString)
                            ' "@" followed by major.minor tells the host the attached version.
                            RaiseEvent PCDNotify("@" & MyPCDMIS.MajorVersion().ToString & "." & MyPCDMIS.MinorVersion().ToString)
                            AppEvents = CType(MyPCDMIS.ApplicationEvents, PCDLRN.ApplicationObjectEvents)
                            MyPartProgram = CType(MyPCDMIS.ActivePartProgram, PCDLRN.PartProgram)
                            bPcdOk = True
                        Catch ex As Exception
                            ' PCD Must not be up and running
                            bPcdOk = False
                            swDebugger.Send("SendMsgResponse ERROR: " & ex.ToString())
                        Finally
                            bWakeUpOnce = False
                        End Try
                        bWakeUpOnce = False
                    End If
                End If
                ' Without a part program, each tick retries SetPartPointers and reports PCD_NOPP
                ' on loss; once one is held, the next tick sends PCD_PP_ACTIVE and the angles.
                If (bPcdOk And (Not bWeHavePartProgram)) Then
                    bWeHavePartProgram = SetPartPointers()
                    SignalNoActivePartProgram()
                    bNotified = False
                    If bClosedLastPP = True Then
                        bClosedLastPP = False
                    End If
                ElseIf (bPcdOk And bWeHavePartProgram And (Not bNotified)) Then
                    'PCD active
                    bNotified = True
                    RaiseEvent PCDNotify("PCD_PP_ACTIVE")
                    GetActualAB()
                End If
                If (Not bPcdOk) Then
                    ResetAllPcdPointers()
                End If
            Else
                ' The process is not considered running, so everything is detached and PCD_OFF is
                ' sent if it was attached.
                ResetPcdOk()
            End If
            '* PCDOK
            If (bPcdOk) Then
                Dim PCDActiveParts As Integer
                PCDActiveParts = MyPCDMIS.PartPrograms.count
                ' With no programs open, the part pointers are dropped so the next tick tries to
                ' fetch them again.
                If (PCDActiveParts = 0) Then
                    ResetPartPointers()
                End If
                ' A hidden application is fully detached, and the ten-second sleep keeps inLoop
                ' set, so ticks in that time return at once.
                If (Not (MyPCDMIS.Visible)) Then
                    ResetAllPcdPointers()
                    System.Threading.Thread.Sleep(10000)
                End If
            End If
            ' * Part Program Active
            If (bPcdOk And bWeHavePartProgram And (Not bInExecute)) Then

                Try
                    ' The readout window is fetched afresh on each tick, and any exception is
                    ' swallowed.
                    DRO = MyPartProgram.GetReadoutWindow(1)
                    HitCount = DRO.HitCount
                    If ((HitCount <> PreviousHitCount Or bRefresh = True)) Then
                        RaiseEvent PCDNotify("H" & HitCount.ToString())
                        PreviousHitCount = HitCount
                    End If
                    ResetRefresh()
                Catch ex As Exception
                    Dim bugger As String
                    bugger = ex.Message()
                End Try
            End If
            inLoop = False
        End If
    End Sub
    ''' <summary>
    ''' Formats to three decimals and left-pads to nine characters; longer results, such as
    ''' "-12345.000", are left as they are.
    ''' </summary>
    Private Shared Function fformat(ByVal d As Double) As String
        Dim sTmp As String
        sTmp = Format(d, "0.000")
        While sTmp.Length() < 9
            sTmp = " " & sTmp
        End While
        fformat = sTmp
    End Function
    Private Sub ResetPcdOk()
        ' PCD_OFF is sent only on a change from attached to detached. The part pointers go too, so
        ' the next attach fetches them again.
        If (bPcdOk) Then
            RaiseEvent PCDNotify("PCD_OFF")
        End If
        ResetPartPointers()
        AppEvents = Nothing
        MyPCDMIS = Nothing
        MyPartProgram = Nothing
        bPcdOk = False
        WaitForWakeupFlag = True
    End Sub
    ''' <summary>
    ''' The process only counts as running after its main window has been seen visible on ten calls,
    ''' each of which sleeps 100 ms. With a one-second timer that is the eleventh tick, which also
    ''' sends PCD_NOPP. A running process whose window becomes hidden is checked twice more, five
    ''' seconds apart, before PCD_CLOSED is sent.
    ''' </summary>
    Private Function IsPcdRunning() As Boolean
        Static iPCDrunning As Integer = 0
        Static iVisible As Integer = 0

        Dim dProcesses As Process()

        dProcesses = Process.GetProcessesByName("PCDLRN")
        If bPCD_Already_Running AndAlso dProcesses.Length > 0 AndAlso Not CBool(IsWindowVisible(dProcesses(0).MainWindowHandle)) Then
            iPCDrunning = 0
            System.Threading.Thread.Sleep(5000)
            dProcesses = Process.GetProcessesByName("PCDLRN")
            If (dProcesses.Length > 0 AndAlso Not CBool(IsWindowVisible(dProcesses(0).MainWindowHandle))) Then
                System.Threading.Thread.Sleep(5000)
                dProcesses = Process.GetProcessesByName("PCDLRN")
                If (dProcesses.Length > 0 AndAlso Not CBool(IsWindowVisible(dProcesses(0).MainWindowHandle))) Then
                    RaiseEvent PCDNotify("PCD_CLOSED")
                    bPCD_Already_Running = False
                End If
            End If
            System.Threading.Thread.Sleep(250)
        ElseIf (dProcesses.Length > 0) AndAlso CBool(IsWindowVisible(dProcesses(0).MainWindowHandle)) Then
            If iVisible < 10 Then
                System.Threading.Thread.Sleep(100)
                iVisible += 1
                bPCD_Already_Running = False
            Else
                ' - We think no part program is loaded
                ' Could be executing a Part
                If (Not bPCD_Already_Running) Then
                    RaiseEvent PCDNotify("PCD_NOPP")
                End If
                iPCDrunning = 0
                bPCD_Already_Running = True
            End If
        Else
            ' No process, or a hidden window that was never counted as running, resets the warm-up
            ' count.
            iPCDrunning = 0
            iVisible = 0
            bPCD_Already_Running = False
        End If
        Return bPCD_Already_Running
    End Function
    ''' <summary>
    ''' Returns True only when an active part program exists; on an exception all part pointers are
    ''' cleared.
    ''' </summary>
    Private Function SetPartPointers() As Boolean
        Dim flag As Boolean = False

        Try
            MyPartProgram = CType(MyPCDMIS.ActivePartProgram, PCDLRN.PartProgram)

            If (Not (MyPartProgram Is Nothing)) Then
                MyMachine = MyPartProgram.ActiveMachine
                DRO = MyPartProgram.GetReadoutWindow(1)
                ' Turns on the readout so the hit-count poll in MainTimerLoop has data to read.
                MyPartProgram.ReadoutEnabled = True
                flag = True
            End If
        Catch
            ResetPartPointers()
            flag = False
        End Try
        Return flag
    End Function
    ''' <summary>
    ''' Shared by all instances and starting at True, so the first call without a program sends
    ''' PCD_NOPP; later calls send it only on a change from having a program to having none.
    ''' </summary>
    Private Shared bLastState As Boolean = True
    Private Sub SignalNoActivePartProgram()
        If Not bWeHavePartProgram And bLastState Then
            RaiseEvent PCDNotify("PCD_NOPP")
        End If
        bLastState = bWeHavePartProgram
    End Sub
    ''' <summary>
    ''' Drops the program-level pointers and disconnects their events, so the next tick fetches them
    ''' again.
    ''' </summary>
    Private Sub ResetPartPointers()
        DRO = Nothing
        MyMachine = Nothing
        MyPartProgram = Nothing
        MyExecWindow = Nothing
        bWeHavePartProgram = False
    End Sub
    ''' <summary>
    ''' Adds the application and its events to the part-level reset; the next tick with the process
    ''' running attaches again.
    ''' </summary>
    Private Sub ResetAllPcdPointers()
        ResetPartPointers()
        AppEvents = Nothing
        MyPCDMIS = Nothing
        MyPartProgram = Nothing
        bPcdOk = False
    End Sub

End Class
