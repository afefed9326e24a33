''' <summary>
''' Runs the active part program of an already running PC-DMIS instance over and over, from a small
''' form. On load it attaches to the running application through COM, takes its active part program
''' and sets the control captions from resources. The option buttons pick continuous, counted or
''' prompted runs and turn the count box on or off. The start button runs the chosen loop; each pass
''' calls EXECUTE, then pumps messages so OnEndExecution can clear the shared KeepExecuting flag.
''' Both buttons end the process when they finish.
''' </summary>
Friend Class ExecuteLoop
    Inherits System.Windows.Forms.Form

    Private WithEvents Part As PCDLRN.PartProgram
    ''' <summary>
    ''' This shared stop flag is set True on load. It is cleared by a cancelled run, by a No answer,
    ''' or by the end-execution event, and a cleared flag stops the next pass.
    ''' </summary>
    Dim KeepExecuting As Boolean

    Dim PCDApp As Object

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Visible = False
        PCDApp.SetActive()

        If OptionContinuous.Checked = True Then      '          RUN CONTINUOUSLY
            Do While KeepExecuting
                Part.EXECUTE
                ' DoEvents lets a queued OnEndExecution event run before the flag is read again.
                System.Windows.Forms.Application.DoEvents()
                KeepExecuting = Not Part.ExecutionWasCancelled
            Loop
        End If

        If OptionIterative.Checked = True Then      '          RUN ITERATIVELY
            Dim I As Object = IterCount.Text
            ' The count text is used as a number and drops by one per pass, so a count of 3 gives
            ' three runs unless the flag clears first.
            Do While I And KeepExecuting
                Part.EXECUTE
                System.Windows.Forms.Application.DoEvents()
                KeepExecuting = Not Part.ExecutionWasCancelled
                I -= 1
            Loop
        End If

        If OptionPrompt.Checked = True Then         '          RUN AFTER EVERY PROMPT
            Do While KeepExecuting
                Part.EXECUTE
                System.Windows.Forms.Application.DoEvents()
                ' This mode does not read ExecutionWasCancelled, so only the end-execution event
                ' or a No answer stops it.
                If KeepExecuting Then
                    If Part.MessageBox(PromptText.Text, "PC-Dmis", PCDLRN.ENUM_PCDMSG_TYPES.MSGTYP_YESNO) = PCDLRN.ENUM_PCDMSG_RETVALS.PCDMSG_NO Then KeepExecuting = False
                End If
            Loop
        End If
        End
    End Sub

    ''' <summary>
    ''' End closes the whole application without running anything.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        End
    End Sub

    Private Sub ExecuteLoop_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim PCDAppClass As Integer
        Dim PCDParts As Object

        PCDAppClass = FindWindow("CytaVikIncPC-DMISWndClass", vbNullString)
        ' A zero result from the window search quits the application before any COM call is made.
        If PCDAppClass = 0 Then End               'Check PC-DMIS not running

        PCDApp = Runtime.InteropServices.Marshal.GetActiveObject("PCDLRN.Application")
        PCDParts = PCDApp.PartPrograms
        ' With no part programs open, the application quits, since ActivePartProgram is needed
        ' below.
        If PCDParts.Count = 0 Then End            'Program part not loaded

        Part = PCDApp.ActivePartProgram
        PartNameText.Text = Part.Name

        OptionContinuous.Checked = True
        KeepExecuting = True
        IterCount.Text = ""
        IterCount.Enabled = False

        Me.Text = My.Resources.str101
        Label1.Text = My.Resources.str102
        Label4.Text = My.Resources.str103
        OptionContinuous.Text = My.Resources.str104
        OptionIterative.Text = My.Resources.str105
        OptionPrompt.Text = My.Resources.str107
        Label2.Text = My.Resources.str106
        Label3.Text = My.Resources.str108
        PromptText.Text = My.Resources.str109
        Command2.Text = My.Resources.str110
        Command1.Text = My.Resources.str111

    End Sub

    Private Sub OptionContinuous_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionContinuous.CheckedChanged
        If eventSender.Checked Then
            IterCount.Enabled = False
            IterCount.Text = ""
        End If
    End Sub

    Private Sub OptionIterative_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionIterative.CheckedChanged
        If eventSender.Checked Then
            IterCount.Enabled = OptionIterative.Checked
            ' Choosing counted mode turns the count box on and seeds it with 1.
            If IterCount.Enabled Then IterCount.Text = 1
        End If
    End Sub

    Private Sub OptionPrompt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionPrompt.CheckedChanged
        If eventSender.Checked Then
            IterCount.Enabled = False
            IterCount.Text = ""
        End If
    End Sub

    Private Sub Part_OnEndExecution(ByVal TerminationType As Integer) Handles Part.OnEndExecution
        ' A termination type of 2 clears the flag, so the running loop stops after its current
        ' pass; other values leave it unchanged.
        If TerminationType = 2 Then
            KeepExecuting = False                                               'stop running program
        End If

    End Sub

End Class
