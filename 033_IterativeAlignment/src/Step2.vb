''' <summary>
''' A wizard step form where the user picks measurement options before moving to the next step. Load
''' sets the captions from resources and checks the body-axis box by default. The "once" and
''' "always" check boxes are kept mutually exclusive, and checking "always" shows a warning. Next,
''' or the Return key, hides this form and opens either the 3D step or the point step, depending on
''' Step1's input choice. Previous returns to Step1, and Cancel ends the program.
''' </summary>
Friend Class Step2
	Inherits System.Windows.Forms.Form
	
	Private Sub Step2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Pressing Return acts as a click on Next. Other keys pass through unchanged.
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            m_NextBtn_Click(m_NextBtn, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        ' KeyAscii is never altered here, so the key is marked handled only when its character was
        ' already zero.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	Private Sub Step2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ico101

        m_BodyAxisChk.CheckState = System.Windows.Forms.CheckState.Checked

        m_HelpMsg.Text = My.Resources.str127
        m_MeasOnceText.Text = My.Resources.str129
        m_MeasAlwaysText.Text = My.Resources.str130

        Me.Text = My.Resources.str132
        Frame1.Text = My.Resources.str119
        Label2.Text = My.Resources.str120
        Frame2.Text = My.Resources.str121
        Label3.Text = My.Resources.str122
        Frame3.Text = My.Resources.str123
        m_OnceChk.Text = My.Resources.str124
        m_AlwaysChk.Text = My.Resources.str125

        m_NextBtn.Text = My.Resources.str115
        m_PrevButn.Text = My.Resources.str104
        m_CancelBtn.Text = My.Resources.str106
    End Sub
	
	Private Sub m_AlwaysChk_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_AlwaysChk.CheckStateChanged
		
		If m_AlwaysChk.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' The warning appears every time "always" becomes checked, before "once" is cleared.
            MsgBox(My.Resources.str131, MsgBoxStyle.Exclamation, My.Resources.str102)
			If m_OnceChk.CheckState = System.Windows.Forms.CheckState.Checked Then
				' Clearing "once" fires its handler, which does nothing when the box is unchecked,
				' so the two handlers cannot loop.
				m_OnceChk.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' End terminates the whole application, not just this form.
	''' </summary>
	Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
		
		End
		
	End Sub
	
	Private Sub m_NextBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_NextBtn.Click
		Me.Hide()
		
		'Go to the next step based upon the feature to measure
		If Step1.m_3DInput.Checked Then
			Step33D.Show()
			' The activation handler is called directly after Show, and it receives this button's
			' sender and event args.
			Call Step33D.Step33D_Activated(eventSender, eventArgs)
		Else
			Step3Point.Show()
			Call Step3Point.Step3Point_Activated(eventSender, eventArgs)
		End If
	End Sub
	
	Private Sub m_OnceChk_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_OnceChk.CheckStateChanged
		
		If m_OnceChk.CheckState = System.Windows.Forms.CheckState.Checked Then
			If m_AlwaysChk.CheckState = System.Windows.Forms.CheckState.Checked Then
				m_AlwaysChk.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
		End If
		
	End Sub
	
	Private Sub m_PrevButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PrevButn.Click
		Me.Hide()
		Step1.Show()
	End Sub
End Class
