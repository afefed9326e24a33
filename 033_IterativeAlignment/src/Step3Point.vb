Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class Step3Point
	Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		AddHandler Me.VisibleChanged, AddressOf Step3Point_VisibleChanged
	End Sub

	Public Sub Step3Point_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		'remove all the previous entries
		Me.m_InputList.Items.Clear()
		' Load adds only "Default". The axis choices are added here and reset to Default on every
		' activation.
		Me.m_AxisCB.Items.Clear()
		Me.m_AxisCB.Items.Add("Default")
		Me.m_AxisCB.Items.Add("XAXIS")
		Me.m_AxisCB.Items.Add("YAXIS")
		Me.m_AxisCB.Items.Add("ZAXIS")
		Me.m_AxisCB.SelectedIndex = 0
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Dim Command_Renamed As PCDLRN.Command
		Dim i As Object
		Dim Pos As Object
		Dim CommandNumber As Integer
		Dim CommandID As Integer
		
		'enumerate all the commands and get the point ones
		Pos = 0
		Dim tmpCurrentCommand As PCDLRN.Command = Step1.m_Cmds.CurrentCommand
		tmpCurrentCommand.GetUniqueID(CommandNumber, CommandID)
		
		For i = 1 To Step1.m_Cmds.Count
			'get the ID of the command
			Command_Renamed = Step1.m_Cmds.Item(i)
			Command_Renamed.GetUniqueID(CommandNumber, CommandID)
			
			'is it a point command
			If IsPoint(Command_Renamed) Then
				'yes then add it to the list
				Me.m_InputList.Items.Insert(Pos, Command_Renamed.ID)
				
				' Step4Point and Step5Point get the same items at the same positions, so one index
				' finds the same point in both lists. m_NextBtn_Click relies on this.
				Step4Point.m_InputList.Items.Insert(Pos, Command_Renamed.ID)
				Step5Point.m_InputList.Items.Insert(Pos, Command_Renamed.ID)

				Pos = Pos + 1
			End If
		Next i
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		'did we find enough
		If Pos < 6 Then
			'clearly not
			MsgBox(My.Resources.str139 & vbCr & My.Resources.str140, MsgBoxStyle.OkOnly, My.Resources.str102)
		End If
		' The list was just refilled with nothing selected, so Next stays off until three points
		' are picked.
		Me.m_NextBtn.Enabled = False
	End Sub
	
	
	Private Sub Step3Point_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' KeyPreview is on, so Enter anywhere on the form runs the Next handler while Next is enabled.
		If KeyAscii = 13 And m_NextBtn.Enabled Then
			m_NextBtn_Click(m_NextBtn, New System.EventArgs())
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

    Private Sub Step3Point_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'Called Before Form displays - Set display properties of form here
        Me.m_AxisCB.Items.Clear()
        Me.m_AxisCB.Items.Add("Default")

        Me.Icon = My.Resources.ico101
        Me.Image1.Image = My.Resources.bmp102
        Me.m_nNumPointsLevel = 0
        Me.m_NextBtn.Enabled = False

        'set all the text
        Me.Text = My.Resources.str133
        Me.m_HelpMsg.Text = My.Resources.str144
        Me.Frame1.Text = My.Resources.str134
        Me.Label2.Text = My.Resources.str142
        Me.m_AddPntsBtn.Text = My.Resources.str143
        Me.m_PrevBtn.Text = My.Resources.str104
        Me.m_NextBtn.Text = My.Resources.str115
        Me.m_CancelBtn.Text = My.Resources.str106

        'add the picture size is necessary
        Me.Image1.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Frame1.Height) - 20)
        ' Puts Image1's bottom level with Frame1's bottom. At 96 DPI, Frame1's height of 193 px is
        ' 2895 twips, and less 20 twips gives 2875, about 192 px.
        Me.Image1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Frame1.Top) + VB6.PixelsToTwipsY(Me.Frame1.Height) - VB6.PixelsToTwipsY(Me.Image1.Height))
        Me.Image1.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Public m_nNumPointsLevel As Object
    'UPGRADE_WARNING: Event m_AddPntsBtn.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub m_AddPntsBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_AddPntsBtn.Click
        PointReminder.Show()
    End Sub
    ''' <summary>
    ''' End stops the whole application at once, without closing the forms.
    ''' </summary>
    Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
        End
    End Sub
    'UPGRADE_WARNING: Event m_InputList.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub m_InputList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_InputList.SelectedIndexChanged
        'disable the next button
        Me.m_nNumPointsLevel = Me.m_InputList.SelectedItems.Count
        ' More than two selected means at least three points, the minimum for this axis.
        If Me.m_nNumPointsLevel > 2 Then
            Me.m_NextBtn.Enabled = True
            PointReminder.Hide()
        Else
            Me.m_NextBtn.Enabled = False

        End If
    End Sub

	Private Sub m_NextBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_NextBtn.Click
		Dim CmdID As Object
		Dim i As Object
		Dim j As Object
		'remove selected points from the possible choices in step 5 and 6
		'for later dialogs.  It is an error to try avg point quantities 
		'that s/w knows about
		For i = 0 To Me.m_InputList.Items.Count - 1
			' Each selected point is removed from the later steps so it cannot be picked again
			' there.
			If Me.m_InputList.GetSelected(CInt(i)) Then
				CmdID = Compatibility.VB6.GetItemString(Me.m_InputList, CInt(i))
				For j = Step4Point.m_InputList.Items.Count - 1 To 0 Step -1
					If Compatibility.VB6.GetItemString(Step4Point.m_InputList, CInt(j)) = CmdID Then
						Step4Point.m_InputList.Items.RemoveAt(CInt(j))
						
						' The same index j is used here as in Step4Point. That only works while
						' both lists hold the same items in the same order.
						Step5Point.m_InputList.Items.RemoveAt(CInt(j))
					End If
				Next j
			End If
		Next i
		
		Me.Hide()
		Step4Point.Show()
		Step4Point.Step4Point_Activated(eventSender, eventArgs)
		
	End Sub
	
	
	Private Sub m_PrevBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PrevBtn.Click
		Me.Hide()
		Step2.Show()
	End Sub

    Public Sub AddObject(ByVal NewCmd As PCDLRN.Command)
        If IsPoint(NewCmd) Then
            AddPoint(NewCmd.ID)

        Else
            MsgBox(My.Resources.str147, MsgBoxStyle.OkOnly, My.Resources.str102)
        End If

    End Sub

    Private Sub AddPoint(ByVal CmdID As String)

        Me.m_InputList.Items.Add(CmdID)
        ' Pos - 1 is the new last item. Selecting it raises SelectedIndexChanged, which may enable
        ' Next.
        Dim Pos As Object = m_InputList.Items.Count
        'select the item and highlight it in blue 
        Me.m_InputList.SetSelected(Pos - 1, True)
        ' Both later lists get the new point appended together so their positions stay aligned.
        Step4Point.m_InputList.Items.Add(CmdID)
        Step5Point.m_InputList.Items.Add(CmdID)

    End Sub

    Public Sub AppEvents_OnAddObject(ByVal PartProg As PCDLRN.IPartProgram, ByVal NewCommand As PCDLRN.ICommand)
        ' Cmd is an Object, so Feature is looked up at run time.
        Dim Cmd As Object = NewCommand

        'check that the new command is a feature and if the form is loaded
        If Cmd.Feature Then
            If My.Application.OpenForms("Step3Point") IsNot Nothing Then
                ' While the form is disabled, new commands are not added.
                If My.Application.OpenForms("Step3Point").Enabled Then
                    Dim d As AddObjectHandlerType
                    Dim frm As Step3Point = CType(My.Application.OpenForms("Step3Point"), Step3Point)
                    d = New AddObjectHandlerType(AddressOf frm.AddObject)
                    ' Invoke runs AddObject on the thread that owns the form's handle, so the list
                    ' boxes are only changed there.
                    frm.Invoke(d, New Object() {Cmd})
                End If
            End If

        End If
    End Sub

    Delegate Sub AddObjectHandlerType(ByVal NewCmd As PCDLRN.Command)

	Private m_OnAddObject As PCDLRN.ApplicationObjectEvents_OnAddObjectEventHandler

	''' <summary>
	''' While this step shows, each command the host adds reaches AppEvents_OnAddObject.
	''' </summary>
	Private Sub Step3Point_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If m_OnAddObject Is Nothing Then m_OnAddObject = AddressOf AppEvents_OnAddObject
		If Me.Visible Then
			AddHandler Step1.AppEvents.OnAddObject, m_OnAddObject
		Else
			RemoveHandler Step1.AppEvents.OnAddObject, m_OnAddObject
		End If
	End Sub

End Class
