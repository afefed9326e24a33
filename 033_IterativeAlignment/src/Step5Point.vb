' Collects the points for the third axis definition of the iterative alignment wizard in a list
' box, enabling Next only while an item is selected. While the form is visible it subscribes to
' the host's OnAddObject event, and each new feature command is forwarded through Invoke to
' AddObject. AddObject accepts only points, then appends the ID and selects it. Add a New point
' shows the PointReminder form, and any selection hides it again. Previous copies Step4Point's
' list into this one and returns to that form, while Next hands over to Finish.
Option Strict Off
Option Explicit On

Imports System.Drawing.SystemColors
Imports Microsoft.VisualBasic.Compatibility
Imports PCDLRN
Friend Class Step5Point
	Inherits System.Windows.Forms.Form
	
	Public Delegate Sub AddObjectHandlerType(ByVal NewCmd As PCDLRN.Command)
	 
	Private Sub Step5Point_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		' Enter (13) acts as Next, but only when Next is enabled; the character is written back
		' unchanged and is marked handled only if it is zero.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 AndAlso m_NextBtn.Enabled Then
			m_NextBtn_Click(m_NextBtn, New System.EventArgs())
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Step5Point_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Icon = My.Resources.ico101
		Image1.Image = My.Resources.bmp104
		m_NextBtn.Enabled = False
		m_HelpMsg.Text = My.Resources.str156
		Me.Text = My.Resources.str152 'Third axis definition
		Frame1.Text = My.Resources.str134 'Iterative alignment inputs
		Label2.Text = My.Resources.str135 'List of available points
		m_AddPntBtn.Text = My.Resources.str143 'Add a New point
		m_PrevBtn.Text = My.Resources.str104 '<< Previous
		m_NextBtn.Text = My.Resources.str115 'Next >>
		m_CancelBtn.Text = My.Resources.str106 'Cancel
		' The image is 20 twips shorter than the frame and its bottom lines up with the frame's
		' bottom, so a 1000-twip frame at top 500 gives a 980-twip image at top 520.
		Image1.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Frame1.Height) - 20)
		Image1.SizeMode = PictureBoxSizeMode.StretchImage
		Image1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Frame1.Top) + VB6.PixelsToTwipsY(Frame1.Height) - VB6.PixelsToTwipsY(Image1.Height))
	End Sub

	Private Sub m_InputList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_InputList.SelectedIndexChanged
		Dim Value As Object
		Value = m_InputList.SelectedItems.Count
		' Any selection enables Next and hides the reminder, and clearing the selection disables
		' Next again.
		If Value > 0 Then
			m_NextBtn.Enabled = True
			My.Forms.PointReminder.Hide()
		Else
			m_NextBtn.Enabled = False
		End If
	End Sub
	
	Private Sub m_AddPntBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_AddPntBtn.Click
		My.Forms.PointReminder.Show()
		
	End Sub
	
	''' <summary>
	''' End stops the whole application at once, not just this form.
	''' </summary>
	Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
		End
	End Sub
	
	Private Sub m_NextBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_NextBtn.Click
		Me.Hide()
		My.Forms.Finish.Show()
	End Sub
	
	Private Sub m_PrevBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PrevBtn.Click
		Dim I As Object
		Dim CmdId As Object
		m_InputList.Items.Clear()
		' An empty Step4Point list skips the loop and leaves this list empty too.
		For I = 0 To My.Forms.Step4Point.m_InputList.Items.Count - 1
			CmdId = VB6.GetItemString(My.Forms.Step4Point.m_InputList, I)
			m_InputList.Items.Add(CmdId)
		Next I
		Me.Hide()
		My.Forms.Step4Point.Show()
		My.Forms.Step4Point.Step4Point_Activated(eventSender, eventArgs)
	End Sub
	
	Public Sub AddObject(ByVal NewCmd As PCDLRN.Command)
		If IsPoint(NewCmd) Then
			AddPoint(NewCmd.ID)
		Else
			MsgBox(My.Resources.str147, MsgBoxStyle.OkOnly, My.Resources.str102)
		End If
	End Sub
	
	Private Sub AddPoint(ByVal CmdID As String)
		m_InputList.Items.Add(CmdID)
		Dim Count As Object
		Count = m_InputList.Items.Count
		' Selecting the new last item (index Count - 1) fires SelectedIndexChanged, which enables
		' Next.
		m_InputList.SetSelected(Count - 1, True)
	End Sub
	
	Public Sub AppEvents_OnAddObject(ByVal PartProg As PCDLRN.IPartProgram, ByVal NewCommand As PCDLRN.ICommand)
		Dim Cmd As Object = NewCommand
		Dim AddObjectHandler As AddObjectHandlerType
		Dim Thisform As Step5Point
		' Only feature commands pass here, and the form must be open and enabled; Invoke then runs
		' AddObject on the thread that owns the form.
		If Cmd.Feature Then
			If Not My.Application.OpenForms.Item("Step5Point") Is Nothing Then
				If My.Application.OpenForms.Item("Step5Point").Enabled Then
					Thisform = My.Application.OpenForms.Item("Step5Point")
					AddObjectHandler = New AddObjectHandlerType(AddressOf Thisform.AddObject)
					Thisform.Invoke(AddObjectHandler, New Object() {Cmd})
				End If
			End If
		End If
	End Sub

	Private m_OnAddObject As PCDLRN.ApplicationObjectEvents_OnAddObjectEventHandler

	''' <summary>
	''' While this step shows, each command the host adds reaches AppEvents_OnAddObject.
	''' </summary>
	Private Sub Step5Point_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' The same cached delegate is used for both AddHandler and RemoveHandler.
		If m_OnAddObject Is Nothing Then m_OnAddObject = AddressOf AppEvents_OnAddObject
		If Me.Visible Then
			AddHandler Step1.AppEvents.OnAddObject, m_OnAddObject
		Else
			RemoveHandler Step1.AppEvents.OnAddObject, m_OnAddObject
		End If
	End Sub

End Class
