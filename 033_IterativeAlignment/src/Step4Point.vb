' A wizard step in which the user picks at least two point commands to rotate about, plus an axis
' other than the one chosen in Step3Point. Point IDs arrive through the host's add-object event,
' which is passed to this form's thread, added to m_InputList and copied into Step5Point's list.
' Next removes the selected IDs from Step5Point's list so that step sees only the rest. Prev
' rebuilds both lists from Step3Point's list. The event handler is added while the form is visible
' and removed when it hides.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class Step4Point
	Inherits System.Windows.Forms.Form
	
	Public m_nNumPointsRotate As Object
	
	Public Sub Step4Point_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	' The list is rebuilt on each activation so that it follows Step3Point's axis choice and
	' leaves that axis out. For example, XAXIS leaves YAXIS and ZAXIS. Any other text puts Default
	' first, followed by all three axes.
	m_AxisCB.Items.Clear()
	Select Case Step3Point.m_AxisCB.Text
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
	' Index 0 always exists, because every branch adds at least two items.
	m_AxisCB.SelectedIndex = 0
End Sub

Private Sub Step4Point_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
	Me.Icon = My.Resources.ico101
	
	Image1.Image = My.Resources.bmp103
	
	m_nNumPointsRotate = 0
	m_NextBtn.Enabled = False
	m_HelpMsg.Text = My.Resources.str151
	Me.Text = My.Resources.str148
	Frame1.Text = My.Resources.str134
	Label2.Text = My.Resources.str142
	Label3.Text = My.Resources.str136
	m_AddPntBtn.Text = My.Resources.str143
	m_PrevBtn.Text = My.Resources.str104
	m_NextBtn.Text = My.Resources.str115
	m_CancelBtn.Text = My.Resources.str106
	' The height becomes the frame height less 20 twips, and the top is then set so that the
	' image's bottom edge lines up with the frame's bottom edge.
	Image1.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Frame1.Height) - 20)
	Image1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Frame1.Top) + VB6.PixelsToTwipsY(Frame1.Height) - VB6.PixelsToTwipsY(Image1.Height))
	Image1.SizeMode = PictureBoxSizeMode.StretchImage
	
End Sub


Private Sub m_AddPntBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_AddPntBtn.Click
	PointReminder.Show()
End Sub

Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
	End
End Sub


Private Sub m_InputList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_InputList.SelectedIndexChanged
	
	' Next stays disabled until at least two points are selected.
	m_nNumPointsRotate = m_InputList.SelectedItems.Count
	If m_nNumPointsRotate > 1 Then
		m_NextBtn.Enabled = True
		PointReminder.Hide()
	Else
		m_NextBtn.Enabled = False
	End If
End Sub

Private Sub m_NextBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_NextBtn.Click
	Dim CmndStr As Object
	Dim i As Object
	Dim j As Object
	
	For i = 0 To m_InputList.Items.Count - 1
		If m_InputList.GetSelected(i) Then
			CmndStr = VB6.GetItemString(m_InputList, i)
			' The loop walks backwards so that RemoveAt does not shift entries not yet visited,
			' and every copy of a matching ID is removed.
			For j = Step5Point.m_InputList.Items.Count - 1 To 0 Step -1
				If VB6.GetItemString(Step5Point.m_InputList, j) = CmndStr Then
					Step5Point.m_InputList.Items.RemoveAt(j)
				End If
			Next 
		End If
	Next 
	Me.Hide()
	Step5Point.Show()
	
End Sub

Private Sub m_PrevBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PrevBtn.Click
	Dim CmndStr As Object
	Dim i As Object
	
	' Going back discards the points added at this step and restores both lists to Step3Point's
	' contents.
	m_InputList.Items.Clear()
	Step5Point.m_InputList.Items.Clear()
	For i = 0 To Step3Point.m_InputList.Items.Count - 1
		CmndStr = VB6.GetItemString(Step3Point.m_InputList, i)
		m_InputList.Items.Add(CmndStr)
		Step5Point.m_InputList.Items.Add(CmndStr)
	Next 
	Me.Hide()
	Step3Point.Show()
	' Activated is called directly so that Step3Point refreshes its own controls.
	Step3Point.Step3Point_Activated(eventSender, eventArgs)
	
End Sub
	
	Public Sub AddObject(ByVal NewCmd As PCDLRN.Command)
		If IsPoint(NewCmd) Then
			AddPoint(NewCmd.ID)
		Else
			' Commands that are not points are not added, and a message box is shown instead.
			MsgBox(My.Resources.str147, MsgBoxStyle.OkOnly, My.Resources.str102)
		End If
	End Sub
	
	Private Sub AddPoint(ByVal CmdID As String)
		Dim nCmdCount As Object
		
		m_InputList.Items.Add(CmdID)
		nCmdCount = m_InputList.Items.Count
		' The new point is selected at once, so it counts toward the two selections Next needs.
		m_InputList.SetSelected(nCmdCount - 1, True)
		
		' The point is copied so that Step5Point can offer any point not used here.
		Step5Point.m_InputList.Items.Add(CmdID)
	End Sub
	
	Public Sub AppEvents_OnAddObject(ByVal PartProg As PCDLRN.IPartProgram, ByVal NewCommand As PCDLRN.ICommand)
		Dim CmdObj As Object = NewCommand
		' Feature is read late-bound, which Option Strict Off allows.
		If CmdObj.Feature Then
			'the command being added is a feature
			If Not (My.Application.OpenForms("Step4Point") Is Nothing) Then
				If My.Application.OpenForms("Step4Point").Enabled Then
					Dim AddObjectHandler As AddObjectHandlerType
					Dim TargetForm As Step4Point = CType(My.Application.OpenForms("Step4Point"), Step4Point)
					AddObjectHandler = New AddObjectHandlerType(AddressOf TargetForm.AddObject)
					' Invoke runs AddObject on the thread that owns the form's handle and waits
					' until it returns.
					TargetForm.Invoke(AddObjectHandler, New Object() {CmdObj})
				End If
			End If
		End If
	End Sub
	
	Public Delegate Sub AddObjectHandlerType(ByVal NewCmd As PCDLRN.Command)

	''' <summary>
	''' The delegate is cached so that RemoveHandler detaches the same instance that AddHandler
	''' attached.
	''' </summary>
	Private m_OnAddObject As PCDLRN.ApplicationObjectEvents_OnAddObjectEventHandler

	''' <summary>
	''' While this step shows, each command the host adds reaches AppEvents_OnAddObject.
	''' </summary>
	Private Sub Step4Point_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If m_OnAddObject Is Nothing Then m_OnAddObject = AddressOf AppEvents_OnAddObject
		If Me.Visible Then
			AddHandler Step1.AppEvents.OnAddObject, m_OnAddObject
		Else
			RemoveHandler Step1.AppEvents.OnAddObject, m_OnAddObject
		End If
	End Sub

End Class
