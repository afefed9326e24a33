' First page of a wizard that attaches to a running PC-DMIS session. On load it checks that the
' PC-DMIS main window exists and that a part program is open, then attaches to the application and
' fills every caption from resources. Each activation re-reads the active part program and shows a
' point tolerance. The two option buttons turn the tolerance box on or off. Next or Enter hides
' the form and shows Step2, while Cancel ends the process.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports PCDLRN
Friend Class Step1
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Set in Load; Activated reads it, so Load must run before the first activation, as WinForms
    ''' does.
    ''' </summary>
    Public m_App As PCDLRN.Application
	Public WithEvents m_Part As PCDLRN.PartProgram
	Public m_Cmds As PCDLRN.Commands
    'UPGRADE_WARNING: WithEvents has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA5CB7B4-01EA-479B-BD83-F1C1D410CCD1"'
    Public WithEvents AppEvents As PCDLRN.ApplicationObjectEvents

    ''' <summary>
    ''' Returns 0 when no top-level window has this class name; the title is passed as null so any
    ''' title matches.
    ''' </summary>
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpWindowName As String) As Integer
	
	''' <summary>
	''' Runs on every activation, so a part program switched while the form was hidden is picked up
	''' when it returns.
	''' </summary>
	Private Sub Step1_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
	    Dim dPntTol As Object
        Dim sPntTol As Object
		m_Part = m_App.ActivePartProgram 'Store active Part Program locally
		m_Cmds = m_Part.Commands
		' 25.4 mm per inch, so a millimetre value becomes inches in an inch program.
		If m_Part.Units = UNITTYPE.INCH Then dPntTol = dPntTol / 25.4
        'UPGRADE_WARNING: Couldn't resolve default property of object sPntTol. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        sPntTol = VB6.Format(dPntTol, "0.0000")
		m_PntTol.Text = CStr(sPntTol) 'Update point tolerance text
	End Sub
	
    Private Sub Step1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' 13 is carriage return, so Enter behaves like the Next button.
        If KeyAscii = 13 Then
            'Enter Key
            m_NextBtn_Click(m_NextBtn, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub Step1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' --------------------------------------------------------------
        'Initialize the form
        '--------------------------------------------------------------
        Me.Icon = My.Resources.ico101
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Checked first because GetActiveObject raises a COM exception when no running instance is
        ' registered.
        Dim iReturn As Integer = FindWindow("CytaVikIncPC-DMISWndClass", vbNullString)
        If iReturn = 0 Then
            MsgBox(My.Resources.str116, MsgBoxStyle.OkOnly, My.Resources.str102)
            End
        End If
        m_App = System.Runtime.InteropServices.Marshal.GetActiveObject("PCDLRN.Application") 'Store reference to active PC-DMIS Application
        Dim PartPrograms As PartPrograms = m_App.PartPrograms 'Build collection of open Dmis files.
        ' Activated reads ActivePartProgram, so at least one open program is required.
        If PartPrograms.Count = 0 Then
            MsgBox(My.Resources.str117, MsgBoxStyle.OkOnly, My.Resources.str102)
            End
        End If
        'Initialize Event Handlers
        AppEvents = m_App.ApplicationEvents
        m_PointInput.Checked = True 'Set default point input
        Dim s3D As Object = 5 'Set default 3D input
        Me.Text = My.Resources.str110
        Frame1.Text = My.Resources.str111
        m_HelpMsg.Text = My.Resources.str118
        m_PointInput.Text = My.Resources.str112
        m_3DInput.Text = My.Resources.str113
        Label2.Text = My.Resources.str114
        m_NextBtn.Text = My.Resources.str115
        m_CancelBtn.Text = My.Resources.str106
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
	
    Private Sub m_3DInput_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_3DInput.CheckedChanged
        ' The sender is late-bound, which Option Strict Off permits.
        If eventSender.Checked Then
            m_PntTol.Enabled = False 'Disable point tolerance text box
        End If
    End Sub
	
    Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
        End
    End Sub
	
    Private Sub m_NextBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_NextBtn.Click
        '-----------------------------------------------------
        ' Hide this form
        ' Show Next Form
        '-----------------------------------------------------
        Me.Hide()
        Step2.Show()
    End Sub
	
    Private Sub m_PointInput_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PointInput.CheckedChanged
        If eventSender.Checked Then
            m_PntTol.Enabled = True 'Enable point tolerance text box
        End If
    End Sub
End Class
