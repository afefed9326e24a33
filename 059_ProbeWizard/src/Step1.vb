' Runs as the first wizard page: on load it confirms the host window exists, attaches to the
' already running PCDLRN application and keeps its active part program. Next is enabled only while
' Text1 holds text. Next optionally appends a load-probe command, adds the name to the part's
' probe list, then hides this form and shows Step2. Load fills the PCDLRN fields that Next later
' uses.
Imports PCDLRN
Imports System.Runtime.InteropServices.Marshal

Friend Class Step1
	Inherits System.Windows.Forms.Form
    ' Quick variables for easy maipulation
    Dim PCDApp As PCDLRN.Application
    Dim PartProgs As PCDLRN.PartPrograms
    Dim Part As PCDLRN.PartProgram
    Dim ProbeList As PCDLRN.Probes
    ''' <summary>
    ''' Set alongside NextButn.Enabled whenever Text1 changes: True for any non-empty name.
    ''' </summary>
    Dim bNameOK As Boolean
    ''' <summary>
    ''' Returns 0 when no top-level window has the given class; vbNullString passes a null title, so
    ''' only the class is matched.
    ''' </summary>
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpWindowName As String) As Integer

    Private Sub CancelButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButn.Click
        End
    End Sub

    Private Sub Step1_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Activated
        Text1.Focus()
    End Sub

    Private Sub Step1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'Put DMIS text into form label and button captions.
        Me.Text = My.Resources.str103
        NameText.Text = My.Resources.str104
        Replace_Renamed.Text = My.Resources.str105
        InsertNew.Text = My.Resources.str106
        NextButn.Text = My.Resources.str107
        CancelButn.Text = My.Resources.str108
        'Load image into form
        Image1.Image = My.Resources.bmp101

        If FindWindow("CytaVikIncPC-DMISWndClass", vbNullString) = 0 Then
            MsgBox(My.Resources.str169, , My.Resources.str168)
            End
        End If
        ' Attaches to an instance already registered as running; it does not start one.
        PCDApp = GetActiveObject("PCDLRN.Application")
        PartProgs = PCDApp.PartPrograms
        'Make sure that there's an active part program
        If PartProgs.Count = 0 Then
            MsgBox("You must have an active part program", , "Probe Wizard")
            End
        End If
        Part = PCDApp.ActivePartProgram

        'Turn off some buttons
        NextButn.Enabled = False
        Replace_Renamed.Checked = True

        'Set the Help text
        Help.Text = My.Resources.str110

    End Sub

    Private Sub NextButn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NextButn.Click
        Dim Cmd As Command
        Dim ProbeName As String
        Dim LoadProbeCmd As LoadProbe

        ProbeName = Text1.Text

        'Just add the probe load command to the end of the program
        If InsertNew.Checked Then
            Cmd = Part.Commands.Add(OBTYPE.GET_PROBE_DATA, True)
            LoadProbeCmd = Cmd.LoadProbeCommand
            LoadProbeCmd.FileName = ProbeName
        End If

        'Add the probe name to the probe list
        ProbeList = Part.Probes
        ' The new name goes into the part's probe list in both modes.
        ProbeList.Visible = False
        ProbeList.Add(ProbeName)

        'Move on to next step
        Me.Hide()
        Step2.Show()
    End Sub

    Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged
        Dim Text As String = Text1.Text

        ' Only the empty string is rejected; a name of just spaces enables Next.
        If Text = "" Then
            bNameOK = False
            NextButn.Enabled = False
        Else
            bNameOK = True
            NextButn.Enabled = True
        End If
    End Sub

End Class
