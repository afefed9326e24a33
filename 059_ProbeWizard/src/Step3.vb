' A wizard step that builds a list of A,B tip angle pairs for a probe and then adds them as tips.
' On load it attaches to the running PCDLRN application and looks up the probe named in Step1's
' text box. Load must run first, because Next, Previous and Cancel all use the probe and tip
' collection it stores in the fields. The six txtAngle boxes are indexed 0-2 for A start, end and
' increment, and 3-5 for the same values for B. Each list entry is the text "A,B", which
' NextButn_Click later splits back into two numbers.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Friend Class Step3
	Inherits System.Windows.Forms.Form
	
	Private PCDApp As PCDLRN.Application
	Private PartProgs As PCDLRN.PartPrograms
	Private Part As PCDLRN.PartProgram
	Private ProbeList As PCDLRN.Probes
	Private NewProbe As PCDLRN.probe
	Private TipList As PCDLRN.Tips
	
	Private Sub Step3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		PCDApp = System.Runtime.InteropServices.Marshal.GetActiveObject("PCDLRN.Application")
		PartProgs = PCDApp.PartPrograms
		Part = PCDApp.ActivePartProgram
        ProbeList = Part.Probes
        Dim ProbeName As String = Step1.Text1.Text
        ' Looked up by name from the text Step1 holds, so Step1's field must still have the name
        ' the probe was created with.
        NewProbe = ProbeList.Item(ProbeName)
        TipList = NewProbe.Tips

        Image3.Image = My.Resources.bmp103
        HelpText.Text = My.Resources.str128
        Me.Text = My.Resources.str115
        Label7.Text = My.Resources.str116
        Label1.Text = My.Resources.str117
        lblAStrt.Text = My.Resources.str118
        lblBStrt.Text = My.Resources.str121
        lblAEnd.Text = My.Resources.str119
        lblBEnd.Text = My.Resources.str122
        lblAIncr.Text = My.Resources.str120
        lblBIncr.Text = My.Resources.str123
        optSnglTip.Text = My.Resources.str124
        optEqSpcd.Text = My.Resources.str125
        cmdDelAngle.Text = My.Resources.str126
        AddButn.Text = My.Resources.str127
        PrevButn.Text = My.Resources.str113
        NextButn.Text = My.Resources.str107
        CancelButn.Text = My.Resources.str108

        ' The handler is called directly because setting Checked to True raises CheckedChanged
        ' only if the value changes. Together these two lines set the single-tip labels whether or
        ' not the option was already checked.
        optSnglTip_CheckedChanged(optSnglTip, New System.EventArgs())
		optSnglTip.Checked = True
		
		cmdDelAngle.Enabled = False
		
		' The list starts with a 0,0 pair, so pressing Next at once still adds one tip.
		lstTipList.Items.Add((("0,0")))
	End Sub
	
	''' <summary>
	''' Checks only the newest character of the edited box. When it is not allowed, the handler
	''' shows a message and removes that character.
	''' </summary>
	Private Sub txtAngle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAngle.TextChanged
		Dim Index As Short = txtAngle.GetIndex(eventSender)
		Dim ErrRng, ErrMsg As String
		Dim FinalChar, DeciLook, IntLook As String
		Dim NumChar As Short
		Dim DotSeen, GoodInt As Boolean
		
		'****Assign values to variables***********************************************
		ErrRng = ""
		ErrMsg = ""
		FinalChar = VB.Right(txtAngle(Index).Text, 1)
		NumChar = Len(txtAngle(Index).Text)
		GoodInt = True
		
		'******Determine if a decimal point has been seen*******************************
		If NumChar > 0 Then
			' Only the text before the last character is searched, so a dot typed just now does
			' not count as already seen.
			If InStr(1, VB.Left(txtAngle(Index).Text, NumChar - 1), ".", CompareMethod.Text) Then
				DotSeen = True
			Else
				DotSeen = False
			End If
		End If
		
		'******Check validity of input*************************************************
		IntLook = "[-0123456789]"
		If DotSeen Then
			DeciLook = "[0123456789]"
		Else
			DeciLook = "[.0123456789]"
		End If
		' Start and end boxes accept a minus sign only as the first character. Increment boxes
		' never accept one. Example: "12.5" followed by "." gives DotSeen True, so DeciLook has no
		' dot and the second dot is rejected.
		If (Index = 0 Or Index = 1 Or Index = 3 Or Index = 4) And (FinalChar <> "" And (NumChar = 1 And FinalChar Like IntLook = False) Or NumChar > 1 And FinalChar Like DeciLook = False) Then
			ErrRng = My.Resources.str129
			GoodInt = False
		End If
		If (Index = 2 Or Index = 5) And txtAngle(Index).Text <> "" And FinalChar Like DeciLook = False Then
			ErrRng = My.Resources.str130
			GoodInt = False
		End If
		If GoodInt = False Then
			Select Case Index
				Case 0
					ErrMsg = My.Resources.str131
				Case 1
					ErrMsg = My.Resources.str132
				Case 2
					ErrMsg = My.Resources.str133
				Case 3
					ErrMsg = My.Resources.str134
				Case 4
					ErrMsg = My.Resources.str135
				Case 5
					ErrMsg = My.Resources.str136
			End Select
            MsgBox(ErrMsg + ErrRng)
            ' Setting Text raises TextChanged again, which checks the shortened text.
            txtAngle(Index).Text = Mid(txtAngle(Index).Text, 1, Len(txtAngle(Index).Text) - 1)
			txtAngle(Index).SelectionStart = Len(txtAngle(Index).Text)
			txtAngle(Index).SelectionLength = 1
			txtAngle(Index).Focus()
		End If
	End Sub
	
	Private Sub cmdDelAngle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelAngle.Click
		If lstTipList.Items.Count > 0 Then
			' And does not short-circuit, so both comparisons are always evaluated. SelectedIndex
			' is -1 when nothing is selected, which falls to the message branch.
			If lstTipList.SelectedIndex >= 0 And lstTipList.SelectedIndex <= lstTipList.Items.Count Then
				lstTipList.Items.RemoveAt(lstTipList.SelectedIndex)
			Else
                MsgBox(My.Resources.str137)
            End If
		Else
            MsgBox(My.Resources.str138)
        End If
		
		' The delete button stays enabled only while the list has entries.
		If lstTipList.Items.Count > 0 Then
			cmdDelAngle.Enabled = True
		Else
			cmdDelAngle.Enabled = False
		End If
	End Sub
	
	Private Sub AddButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddButn.Click
		Dim MinA, MaxA, AIncr As Single
		Dim MinB, MaxB, BIncr As Single
		Dim AxA, AxB As Single
		
		If optSnglTip.Checked Then
			' An empty field leaves its value at 0; the assignment converts the text to Single.
			If txtAngle(0).Text <> "" Then
				AxA = txtAngle(0).Text
			End If
			If txtAngle(3).Text <> "" Then
				AxB = txtAngle(3).Text
			End If
			' A value that is not a multiple of 7.5 only produces a warning and is still added.
			' Example: 15/7.5 = 2 leaves no fraction, but 10/7.5 = 1.333 warns.
			If (AxA / 7.5 - Int(AxA / 7.5)) > 0 Or (AxB / 7.5 - Int(AxB / 7.5)) > 0 Then
				MsgBox("not divisible by 7.5 degrees")
			End If
			' Str puts a leading space before non-negative numbers, so 15 and 0 give " 15, 0". The
			' conversion in NextButn_Click accepts this.
			lstTipList.Items.Add(((Str(AxA) & "," & Str(AxB))))
		Else
			If txtAngle(2).Text <> "" Then
				AIncr = txtAngle(2).Text
			End If
			If txtAngle(5).Text <> "" Then
				BIncr = txtAngle(5).Text
			End If
			If txtAngle(1).Text <> "" Then
				MaxA = txtAngle(1).Text
			End If
			If txtAngle(4).Text <> "" Then
				MaxB = txtAngle(4).Text
			End If
			
			If txtAngle(0).Text <> "" Then
				MinA = txtAngle(0).Text
			End If
			If txtAngle(3).Text <> "" Then
				MinB = txtAngle(3).Text
			End If
			
			' The range and increment warnings below do not stop the loops that follow.
			If (MinA > MaxA) Then
				MsgBox(My.Resources.str139)
			End If
			If (MinB > MaxB) Then
				MsgBox(My.Resources.str140)
			End If
			
			If AIncr <= 0 And BIncr <= 0 Then
                MsgBox(My.Resources.str141 + vbCrLf + My.Resources.str142)
            End If
			' When both increments are positive, the code builds a grid, and B restarts at its
			' start value for each A row. Example: A 0..15 step 7.5 with B 0..90 step 90 adds 6
			' pairs: (0,0), (0,90), (7.5,0), (7.5,90), (15,0) and (15,90).
			If AIncr > 0 And BIncr > 0 Then
				Do While MinA <= MaxA
					MinB = 0
					If txtAngle(3).Text <> "" Then
						MinB = txtAngle(3).Text
					End If
					Do While MinB <= MaxB
						lstTipList.Items.Add(((Str(MinA) & "," & Str(MinB))))
						MinB = MinB + BIncr
					Loop 
					MinA = MinA + AIncr
				Loop 
			ElseIf AIncr = 0 And BIncr > 0 Then 
				Do While MinB <= MaxB
					lstTipList.Items.Add(((Str(MinA) & "," & Str(MinB))))
					MinB = MinB + BIncr
				Loop 
			ElseIf BIncr = 0 And AIncr > 0 Then 
				Do While MinA <= MaxA
					lstTipList.Items.Add(((Str(MinA) & "," & Str(MinB))))
					MinA = MinA + AIncr
				Loop 
			End If
		End If
		
		If lstTipList.Items.Count > 0 Then
			cmdDelAngle.Enabled = True
		Else
			cmdDelAngle.Enabled = False
		End If
	End Sub
	
	Private Sub NextButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NextButn.Click
		Dim I As Short
		Dim SPos As Short
		Dim A_Val, B_Val As Single
		
		If lstTipList.Items.Count > 0 Then
			For I = 0 To lstTipList.Items.Count - 1
				' Each entry is split at its first comma. Example: " 7.5, 90" has the comma at
				' position 5, giving A " 7.5" and B " 90", which convert to 7.5 and 90.
				SPos = InStr(1, VB6.GetItemString(lstTipList, I), ",")
				A_Val = CType(Mid(VB6.GetItemString(lstTipList, I), 1, SPos - 1), Single)
				B_Val = CType(Mid(VB6.GetItemString(lstTipList, I), SPos + 1, Len(VB6.GetItemString(lstTipList, I))), Single)
				' A tip is added for every entry before the form moves on, so an entry that does
				' not convert stops the loop partway through.
				TipList.Add((A_Val), (B_Val))
			Next 
			Me.Hide()
            Step4.Show()
        Else
            MsgBox(My.Resources.str143)
        End If
	End Sub
	
	Private Sub CancelButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButn.Click
		' Discards the pending probe changes, and then End stops the whole program, not just this
		' form.
		ProbeList.CancelChanges()
		End
	End Sub
	
	Private Sub PrevButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PrevButn.Click
		' Removes every tip from the probe before going back, so a later press of Next starts from
		' a probe with no tips.
		NewProbe.ClearAllTips()
		Me.Hide()
		Step2.Show()
	End Sub
	
	''' <summary>
	''' Equally spaced mode enables the end and increment boxes (1, 2, 4, 5) and switches the start
	''' labels and the Add caption to their range text.
	''' </summary>
	Private Sub optEqSpcd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optEqSpcd.CheckedChanged
		If eventSender.Checked Then
		lblAStrt.Text = My.Resources.str144
        lblBStrt.Text = My.Resources.str145
            optEqSpcd.Checked = True
			lblAEnd.Enabled = True
			txtAngle(1).Enabled = True
			lblBEnd.Enabled = True
			txtAngle(4).Enabled = True
			lblAIncr.Enabled = True
			txtAngle(2).Enabled = True
			lblBIncr.Enabled = True
			txtAngle(5).Enabled = True
            AddButn.Text = My.Resources.str146
        End If
	End Sub
	
	Private Sub optSnglTip_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSnglTip.CheckedChanged
		If eventSender.Checked Then
		lblAStrt.Text = My.Resources.str147
        lblBStrt.Text = My.Resources.str148
            ' Single-tip mode clears the other option and disables the boxes that only range mode
            ' reads.
            optEqSpcd.Checked = False
			lblAEnd.Enabled = False
			txtAngle(1).Enabled = False
			lblBEnd.Enabled = False
			txtAngle(4).Enabled = False
			lblAIncr.Enabled = False
			txtAngle(2).Enabled = False
			lblBIncr.Enabled = False
			txtAngle(5).Enabled = False
            AddButn.Text = My.Resources.str149
        End If
	End Sub
	
	Private Sub txtAngle_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAngle.Enter
		Dim Index As Short = txtAngle.GetIndex(eventSender)
		
		' Boxes 0 and 3 serve as single angles or range starts, so their hint depends on the
		' selected mode.
		Select Case Index
			Case 0
				If optSnglTip.Checked Then
                    txtHint.Text = My.Resources.str150
                Else
                    txtHint.Text = My.Resources.str151
                End If
			Case 1
                txtHint.Text = My.Resources.str152
            Case 2
                txtHint.Text = My.Resources.str153
            Case 3
				If optSnglTip.Checked Then
                    txtHint.Text = My.Resources.str154
                Else
                    txtHint.Text = My.Resources.str155
                End If
			Case 4
                txtHint.Text = My.Resources.str156
            Case 5
                txtHint.Text = My.Resources.str157
        End Select
    End Sub
	
	Private Sub optEqSpcd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optEqSpcd.Enter
		txtHint.Text = My.Resources.str158
	End Sub
	
	Private Sub optSnglTip_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSnglTip.Enter
		txtHint.Text = My.Resources.str159
	End Sub
End Class
