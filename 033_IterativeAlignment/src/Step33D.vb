' A wizard step that lists the part program's feature commands so the user can pick at least three
' for a 3D alignment, plus an axis choice. Next stays disabled until three or more list entries
' are selected, and then hides this form and activates Step43D. While the form is visible, host
' add-object events are routed into AppEvents_OnAddObject, which marshals new features onto the
' form's thread and appends and selects them.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class Step33D
	Inherits System.Windows.Forms.Form

	Public m_nNum3DLevel As Object

	''' <summary>
	''' Rebuilds both lists from scratch on each call, so earlier selections are lost and Next is
	''' disabled again at the end.
	''' </summary>
	Public Sub Step33D_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		
		m_AxisCB.Items.Clear()
		m_InputList.Items.Clear()
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		m_AxisCB.Items.Add("Default")
		m_AxisCB.Items.Add("XAXIS")
		m_AxisCB.Items.Add("YAXIS")
		m_AxisCB.Items.Add("ZAXIS")
		' Index 0 selects the "Default" axis entry.
		m_AxisCB.SelectedIndex = 0
		
		'Add all of the features present into the Inputlist box
		Dim i, CmdList As Object
		Dim NumCmds As Object = Step1.m_Cmds.Count
		CmdList = 0
		Dim CurrCmd As PCDLRN.Command
		Dim StartCmd As PCDLRN.Command = Step1.m_Cmds.CurrentCommand
		Dim idx1, idx2, startIdx1, startIdx2 As Integer
		StartCmd.GetUniqueID(startIdx1, startIdx2)
		For i = 1 To NumCmds
			CurrCmd = Step1.m_Cmds.Item(i)
			CurrCmd.GetUniqueID(idx1, idx2)
			If CurrCmd.IsFeature = True Then
				' CmdList always equals the current item count, so each feature is appended in
				' program order.
				m_InputList.Items.Insert(CmdList, CurrCmd.ID)
				CmdList = CmdList + 1
			End If
		Next i
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

		' Fewer than three features means the Next threshold in m_InputList_SelectedIndexChanged
		' can never be met, so the user is warned.
		If CmdList < 3 Then
			MsgBox(My.Resources.str139 & Chr(13) & My.Resources.str140, MsgBoxStyle.OkOnly, My.Resources.str102)
		End If

		m_NextBtn.Enabled = False
	End Sub

	Private Sub Step33D_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter acts as Next only when Next is already enabled.
        If KeyAscii = System.Windows.Forms.Keys.Return And m_NextBtn.Enabled Then
            Call m_NextBtn_Click(Me.m_NextBtn, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Step33D_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ico101
        Image1.Image = My.Resources.bmp102

        m_nNum3DLevel = 0
        m_NextBtn.Enabled = False

        Me.Text = My.Resources.str133

        m_HelpMsg.Text = My.Resources.str138
        Frame1.Text = My.Resources.str134
        Label2.Text = My.Resources.str135
        Label3.Text = My.Resources.str136
        m_AddFeatBtn.Text = My.Resources.str137
        m_PrevBtn.Text = My.Resources.str104
        m_NextBtn.Text = My.Resources.str115
        m_CancelBtn.Text = My.Resources.str106

        ' Makes the image 20 twips shorter than the frame, and the next line aligns its bottom
        ' edge with the frame's bottom.
        Image1.Height = TwipsToPixelsY(PixelsToTwipsY(Frame1.Height) - 20)
        Image1.Top = TwipsToPixelsY(PixelsToTwipsY(Frame1.Top) + PixelsToTwipsY(Frame1.Height) - PixelsToTwipsY(Image1.Height))
        Image1.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub m_AddFeatBtn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles m_AddFeatBtn.Click
        ThreeDReminder.Show()
    End Sub

    Private Sub m_CancelBtn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles m_CancelBtn.Click
        End
    End Sub

    Private Sub m_InputList_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles m_InputList.SelectedIndexChanged
        ' Next needs more than two selections; for example, three selected items enable it and
        ' hide the reminder, while two keep it disabled.
        m_nNum3DLevel = m_InputList.SelectedItems.Count
        If m_nNum3DLevel > 2 Then
            m_NextBtn.Enabled = True
            ThreeDReminder.Hide()
        Else
            m_NextBtn.Enabled = False
        End If
    End Sub

    Private Sub m_NextBtn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles m_NextBtn.Click
        Me.Hide()
        Step43D.Show()
        ' Activated is called explicitly so the next step rebuilds its contents after being shown.
        Step43D.Step43D_Activated(eventSender, eventArgs)
    End Sub

    Private Sub m_PrevBtn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles m_PrevBtn.Click
        Me.Hide()
        Step2.Show()
    End Sub

    Delegate Sub AddObjectHandlerType(ByVal NewCmd As PCDLRN.Command)
    Sub AddObject(ByVal NewCmd As PCDLRN.Command)
        If NewCmd.IsFeature Then
            Add3DItem(NewCmd.ID)
        Else
            MsgBox(My.Resources.str141, MsgBoxStyle.OkOnly, My.Resources.str102)
        End If
    End Sub

	Private Sub Add3DItem(ByVal CmdID As String)
		
		Dim NewIndex As Object
		m_InputList.Items.Add(CmdID)
		NewIndex = m_InputList.Items.Count
		' Count after Add is one-based, so subtracting one selects the item just added; the
		' selection change then re-runs the Next-enable check.
		m_InputList.SetSelected((NewIndex - 1), True)
	End Sub

    Sub AppEvents_OnAddObject(ByVal PartProg As PCDLRN.IPartProgram, ByVal NewCommand As PCDLRN.ICommand)
        Dim NewCmd As Object
        NewCmd = NewCommand
        If NewCmd.Feature Then
            ' The form is found by name among open forms, and the command is passed on only when
            ' that form exists and is enabled.
            If (My.Application.OpenForms("Step33D") Is Nothing = False) Then
                If (My.Application.OpenForms("Step33D").Enabled = True) Then
                    Dim NewWork As Step33D = CType(My.Application.OpenForms("Step33D"), Step33D)
                    Dim NewDelegate As New AddObjectHandlerType(AddressOf NewWork.AddObject)
                    ' Invoke runs AddObject on the form's UI thread, because the host event may
                    ' arrive on another thread.
                    NewWork.Invoke(NewDelegate, NewCmd)
                End If
            End If
        End If
    End Sub

    Private m_OnAddObject As PCDLRN.ApplicationObjectEvents_OnAddObjectEventHandler

    ''' <summary>
    ''' While this step shows, each command the host adds reaches AppEvents_OnAddObject.
    ''' </summary>
    Private Sub Step33D_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The delegate is created once and reused, because RemoveHandler only detaches the same
        ' delegate instance that AddHandler attached.
        If m_OnAddObject Is Nothing Then m_OnAddObject = AddressOf AppEvents_OnAddObject
        If Me.Visible Then
            AddHandler Step1.AppEvents.OnAddObject, m_OnAddObject
        Else
            RemoveHandler Step1.AppEvents.OnAddObject, m_OnAddObject
        End If
    End Sub

End Class
