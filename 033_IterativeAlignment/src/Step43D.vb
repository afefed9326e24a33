' Wizard step form where the user picks feature commands and an axis that differs from the one
' chosen on Step33D. Another step calls Step43D_Activated directly to rebuild the axis box and
' list the part program's features up to the current command. While the form is visible, it
' listens to the host's OnAddObject event, and each added feature is passed to the UI thread,
' appended to the list and selected. Selecting two or more features enables Next, which hides this
' form and activates Step53D; Prev goes back to Step33D.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Friend Class Step43D
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Number of currently selected input features. It is reset to 0 on load and recounted on each
    ''' selection change.
    ''' </summary>
    Public m_nNum3DRotate As Object

	''' <summary>
	''' Its signature matches AddObject, so Control.Invoke can call AddObject with one command
	''' argument.
	''' </summary>
	Public Delegate Sub AddObjectHandlerType(ByVal NewCmd As PCDLRN.Command) 'this delegate defines the handler method
	
	''' <summary>
	''' Has no Handles clause, so it runs only when another form calls it after Show. Example: if
	''' Step33D chose "YAXIS", the box offers XAXIS and ZAXIS with XAXIS selected. An unrecognised
	''' axis also offers "Default" first.
	''' </summary>
	Public Sub Step43D_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim iCmd As Object
		Dim iCount As Object
		Dim iTotal As Object
		Dim sAxis As String
		
		m_AxisCB.Items.Clear()
		sAxis = Step33D.m_AxisCB.Text
		Select Case sAxis
			Case "XAXIS"
				m_AxisCB.Items.Add("YAXIS")
				m_AxisCB.Items.Add("ZAXIS")
			Case "YAXIS"
				m_AxisCB.Items.Add("XAXIS")
				m_AxisCB.Items.Add("ZAXIS")
			Case "ZAXIS"
				m_AxisCB.Items.Add("XAXIS")
				m_AxisCB.Items.Add("YAXIS")
			Case Else
				m_AxisCB.Items.Add("Default")
				m_AxisCB.Items.Add("XAXIS")
				m_AxisCB.Items.Add("YAXIS")
				m_AxisCB.Items.Add("ZAXIS")
		End Select
		m_AxisCB.SelectedIndex = 0
		
		m_InputList.Items.Clear()

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		iTotal = Step1.m_Cmds.Count
		iCount = 0
		Dim cmd As PCDLRN.Command
		Dim curCmd As PCDLRN.Command = Step1.m_Cmds.CurrentCommand
		Dim nID1, nID2, nCurID1, nCurID2 As Integer
		curCmd.GetUniqueID(nCurID1, nCurID2)
		' Item is indexed from 1. Commands are scanned in program order until the current command,
		' so only features that come before it are listed.
		For iCmd = 1 To iTotal
			cmd = Step1.m_Cmds.Item(iCmd)
			cmd.GetUniqueID(nID1, nID2)
			If nID1 <> nCurID1 Or nID2 <> nCurID2 Then
				If cmd.IsFeature() = True Then
					m_InputList.Items.Insert(iCount, (cmd.ID()))
					iCount = iCount + 1
				End If
			Else
				' Setting the counter to the last index makes Next end the loop, so no later
				' commands are listed.
				iCmd = iTotal
			End If
		Next iCmd
        System.Windows.Forms.Cursor.Current = Cursors.Default
		
		' The list was rebuilt with nothing selected, so Next stays off until at least two
		' features are selected again.
		m_NextBtn.Enabled = False
	End Sub
	
    Private Sub Step43D_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter acts like clicking Next, but only when Next is enabled.
        If KeyAscii = 13 And m_NextBtn.Enabled Then
            m_NextBtn_Click(m_NextBtn, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	
    Private Sub Step43D_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Resources.ico101
        Image1.Image = My.Resources.Resources.bmp103

        m_nNum3DRotate = 0
        m_NextBtn.Enabled = False
        m_HelpMsg.Text = My.Resources.Resources.str149
        Me.Text = My.Resources.Resources.str148
        Frame1.Text = My.Resources.Resources.str134
        Label2.Text = My.Resources.Resources.str135
        Label3.Text = My.Resources.Resources.str136
        m_AddFeatBtn.Text = My.Resources.Resources.str137
        m_PrevBtn.Text = My.Resources.Resources.str104
        m_NextBtn.Text = My.Resources.Resources.str115
        m_CancelBtn.Text = My.Resources.Resources.str106
        'Setup the image
        Me.Image1.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Frame1.Height) - 20)
        Me.Image1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Frame1.Top) + VB6.PixelsToTwipsY(Me.Frame1.Height) - VB6.PixelsToTwipsY(Me.Image1.Height))
        Image1.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub
	
    Private Sub m_AddFeatBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_AddFeatBtn.Click
        ThreeDReminder.Show()
    End Sub
	
    Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
        End
    End Sub
	
    Private Sub m_InputList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_InputList.SelectedIndexChanged
        m_nNum3DRotate = m_InputList.SelectedItems.Count
        ' Example: one selected item leaves Next disabled. A second selection enables it and hides
        ' the reminder opened by the add-feature button.
        If m_nNum3DRotate > 1 Then
            m_NextBtn.Enabled = True
            ThreeDReminder.Hide()
        Else
            m_NextBtn.Enabled = False
        End If
    End Sub
	
    Private Sub m_NextBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_NextBtn.Click
        Me.Hide()
        Step53D.Show()

        ' Activate the form manually
        Step53D.Step53D_Activated(eventSender, eventArgs)
    End Sub
	
    Private Sub m_PrevBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PrevBtn.Click
        Me.Hide()
        Step33D.Show()

        ' Activate the form manually
        Step33D.Step33D_Activated(eventSender, eventArgs)
    End Sub

    Public Sub AddObject(ByVal NewCmd As PCDLRN.Command)
        ' A non-feature command is not added. Instead, a message box is shown.
        If NewCmd.IsFeature() = True Then
            Add3DItem((NewCmd.ID()))
        Else
            MsgBox(My.Resources.Resources.str150, , My.Resources.Resources.str102)
        End If
    End Sub
	
	Private Sub Add3DItem(ByVal CmdID As String)
        Dim iCurItem As Object
		
		m_InputList.Items.Add(CmdID)
		iCurItem = m_InputList.Items.Count
		
		' The new item is last, so its index is Count minus 1. Selecting it raises
		' SelectedIndexChanged, which recounts the selection.
		m_InputList.SetSelected(iCurItem - 1, True)
	End Sub

    Public Sub AppEvents_OnAddObject(ByVal PartProg As PCDLRN.IPartProgram, ByVal NewCommand As PCDLRN.ICommand)
        Dim NewCmd As Object

        NewCmd = NewCommand


        ' Feature is read late-bound because NewCmd is declared as Object. The form must be open
        ' and enabled before anything is added.
        If NewCmd.Feature Then
            If My.Application.OpenForms.Item("Step43D") IsNot Nothing Then
                If My.Application.OpenForms.Item("Step43D").Enabled Then

                    Dim Method As AddObjectHandlerType
                    Dim Form As Step43D = My.Application.OpenForms.Item("Step43D")
                    Method = New AddObjectHandlerType(AddressOf Form.AddObject)
                    ' Invoke runs AddObject on the thread that owns the form's handle, because the
                    ' host event may be raised on another thread.
                    Form.Invoke(Method, New Object() {NewCmd})

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The delegate is stored so that the same instance is both added to and removed from the host
    ''' event.
    ''' </summary>
    Private m_OnAddObject As PCDLRN.ApplicationObjectEvents_OnAddObjectEventHandler

    ''' <summary>
    ''' While this step shows, each command the host adds reaches AppEvents_OnAddObject.
    ''' </summary>
    Private Sub Step43D_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If m_OnAddObject Is Nothing Then m_OnAddObject = AddressOf AppEvents_OnAddObject
        If Me.Visible Then
            ' Each show subscribes and each hide unsubscribes. While hidden, added commands are
            ' ignored.
            AddHandler Step1.AppEvents.OnAddObject, m_OnAddObject
        Else
            RemoveHandler Step1.AppEvents.OnAddObject, m_OnAddObject
        End If
    End Sub

End Class
