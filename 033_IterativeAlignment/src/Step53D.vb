' Lists the feature commands that come before the part program's current command, lets the user
' pick one or add new features, and then moves to the next wizard step. Step53D_Activated rebuilds
' the list by walking the command collection until it meets the current command's unique ID.
' Step53D_VisibleChanged subscribes to the host's add-object event while the form is visible.
' AppEvents_OnAddObject then marshals each new command through Invoke into AddObject, which
' appends and selects the feature. Selecting any item enables Next, and Enter presses Next when it
' is enabled.
Partial Friend Class Step53D
    Inherits System.Windows.Forms.Form

    Public Sub Step53D_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim TmpCmd As PCDLRN.Command
        Dim Index As Object
        Dim ListIndex As Object
        Dim CmdCount As Object
        Dim MID As Integer
        Dim RID As Integer
        Dim CmdMID As Integer
        Dim CmdRID As Integer

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        CmdCount = Step1.m_Cmds.Count
        ListIndex = 0
        m_InputList.Items.Clear()
        With Step1.m_Cmds.CurrentCommand
            ' The current command's two-part unique ID marks where the scan below stops.
            Call .GetUniqueID(RID, MID)
        End With
        ' Setting Index to CmdCount ends the loop after the current pass, so only commands before
        ' the current one are examined. For example, with five commands, the current one third and
        ' features at positions one and two, the list holds two IDs.
        For Index = 1 To CmdCount
            TmpCmd = Step1.m_Cmds.Item(Index)
            Call TmpCmd.GetUniqueID(CmdRID, CmdMID)
            ' A command counts as the current one only when both ID parts match.
            If CmdRID <> RID Or CmdMID <> MID Then
                If TmpCmd.IsFeature Then
                    ' Inserting at ListIndex keeps items in program order, the same as appending.
                    Call m_InputList.Items.Insert(ListIndex, TmpCmd.ID)
                    ListIndex = ListIndex + 1
                End If
            Else
                Index = CmdCount
            End If
        Next Index

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' The warning only informs, and the list stays usable with fewer than three features.
        If ListIndex < 3 Then
            MsgBox(My.Resources.Resources.str139 & vbCr & My.Resources.Resources.str140, MsgBoxStyle.OkOnly, My.Resources.Resources.str102)
        End If
        ' Next stays off until an item is selected, because the rebuilt list has no selection.
        Me.m_NextBtn.Enabled = False

    End Sub


    Private Sub Step53D_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyCode As Short = Asc(eventArgs.KeyChar)

        If KeyCode = System.Windows.Forms.Keys.Enter And m_NextBtn.Enabled Then
            Call m_NextBtn_Click(m_NextBtn, New System.EventArgs())
        End If

        ' The key character is written back unchanged, and a zero key code is marked handled.
        eventArgs.KeyChar = Chr(KeyCode)
        If KeyCode = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub Step53D_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Resources.ico101
        Me.Image1.Image = My.Resources.Resources.bmp104
        m_NextBtn.Enabled = False

        m_HelpMsg.Text = My.Resources.Resources.str153
        Me.Text = My.Resources.Resources.str152
        Frame1.Text = My.Resources.Resources.str134
        Label2.Text = My.Resources.Resources.str135
        m_AddFeatBtn.Text = My.Resources.Resources.str137
        m_PrevBtn.Text = My.Resources.Resources.str104
        m_NextBtn.Text = My.Resources.Resources.str115
        m_CancelBtn.Text = My.Resources.Resources.str106

        ' Sets the picture to the frame's height less 20 twips, and the next lines stretch it and
        ' align its bottom with the frame's bottom.
        Image1.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Me.Frame1.Height) - 20))
        Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Image1.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Me.Frame1.Top) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Me.Frame1.Height) - Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Me.Image1.Height)))
    End Sub


    Private Sub m_InputList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_InputList.SelectedIndexChanged
        Dim I As Object
        I = m_InputList.SelectedItems.Count
        If I > 0 Then
            m_NextBtn.Enabled = True
            ' A selection hides the reminder that the Add Feature button shows.
            ThreeDReminder.Hide()
        Else
            m_NextBtn.Enabled = False
        End If
    End Sub


    Private Sub m_AddFeatBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_AddFeatBtn.Click
        ThreeDReminder.Show()
    End Sub


    ''' <summary>
    ''' End stops the whole application, not just this form.
    ''' </summary>
    Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
        End
    End Sub


    Private Sub m_NextBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_NextBtn.Click
        Me.Hide()
        Finish.Show()
    End Sub


    Private Sub m_PrevBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PrevBtn.Click
        Me.Hide()
        Step43D.Show()
        ' Step43D's Activated is called directly so that step rebuilds its contents when shown
        ' again.
        Call Step43D.Step43D_Activated(eventSender, eventArgs)
    End Sub


    Public Sub AddObject(ByVal NewCmd As PCDLRN.Command)
        ' Features are added to the list. Auto square and round slots get a specific message, and
        ' any other command gets a general one.
        If NewCmd.IsFeature Then
            Call Add3DItem(NewCmd.ID)
        ElseIf NewCmd.Type = PCDLRN.OBTYPE.AUTO_SQUARE_SLOT Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_ROUND_SLOT Then
            MsgBox(My.Resources.Resources.str154 & vbCr & My.Resources.Resources.str155, MsgBoxStyle.OkOnly, My.Resources.Resources.str102)
        Else
            MsgBox(My.Resources.Resources.str150, MsgBoxStyle.OkOnly, My.Resources.Resources.str102)
        End If
    End Sub

    Private Sub Add3DItem(ByVal CmdID As String)
        Dim tmpSelect As Object

        m_InputList.Items.Add(CmdID)
        tmpSelect = m_InputList.Items.Count
        ' Selecting the new last item, at index Count minus 1, fires SelectedIndexChanged, which
        ' enables Next.
        m_InputList.SetSelected(tmpSelect - 1, True)

    End Sub

    Public Sub AppEvents_OnAddObject(ByVal PartProg As PCDLRN.IPartProgram, ByVal NewCommand As PCDLRN.ICommand)
        Dim TmpCommand
        TmpCommand = NewCommand
        ' TmpCommand is untyped, so Feature is resolved late-bound at run time.
        If TmpCommand.Feature Then
            ' The form is found by name among open forms, and the event is ignored unless that
            ' form exists and is enabled.
            If My.Application.OpenForms("Step53D") IsNot Nothing Then
                If My.Application.OpenForms("Step53D").Enabled Then
                    Dim Handler As AddObjectHandlerType
                    Dim TargetForm As Step53D = CType(My.Application.OpenForms("Step53D"), Step53D)
                    Handler = New AddObjectHandlerType(AddressOf TargetForm.AddObject)
                    ' Invoke runs AddObject on the form's own thread and waits for it to finish.
                    Call TargetForm.Invoke(Handler, New Object() {TmpCommand})
                End If
            End If
        End If

    End Sub

    Public Delegate Sub AddObjectHandlerType(ByVal NewCmd As PCDLRN.Command)

    ''' <summary>
    ''' Keeping one delegate instance lets RemoveHandler detach exactly the handler that AddHandler
    ''' attached.
    ''' </summary>
    Private m_OnAddObject As PCDLRN.ApplicationObjectEvents_OnAddObjectEventHandler

    ''' <summary>
    ''' While this step shows, each command the host adds reaches AppEvents_OnAddObject.
    ''' </summary>
    Private Sub Step53D_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The delegate is created only on the first visibility change and reused afterward.
        If m_OnAddObject Is Nothing Then m_OnAddObject = AddressOf AppEvents_OnAddObject
        If Me.Visible Then
            AddHandler Step1.AppEvents.OnAddObject, m_OnAddObject
        Else
            RemoveHandler Step1.AppEvents.OnAddObject, m_OnAddObject
        End If
    End Sub

End Class
