Option Strict Off
Option Explicit On
Friend Class Step4
    Inherits System.Windows.Forms.Form
    Private PCDApp As PCDLRN.Application 'PCD application object
    Private PartProgs As PCDLRN.PartPrograms 'list of part programs
    Private Part As PCDLRN.PartProgram 'a part program
    Private ProbeList As PCDLRN.Probes 'list of probes
    Private NewProbe As PCDLRN.probe 'the one that is being worked on...
    Private TipList As PCDLRN.Tips
    Private ToolList As Object
    Private Tool As Object

    Private Sub CalibrateBtn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CalibrateBtn.Click
        Dim ind As Object
        Dim ProbeName As Object
        Dim NumHits As Object
        Dim QualSettings As Object
        Dim Tool As Object
        ' With no tools defined the combo box is empty, so nothing can be calibrated.
        If ToolList.Count > 0 Then
            ind = Combo1.SelectedIndex
            ' SelectedIndex is -1 when no tool has been picked.
            If ind < 0 Then
                MsgBox(My.Resources.str163, MsgBoxStyle.OkOnly, My.Resources.str102)
                Exit Sub
            End If
            ' The combo box index is zero-based and the tool list is one-based, and empty entries of
            ' the tool list were left out of the combo box, so only filled entries are counted here.
            Dim i As Integer
            Dim pos As Integer = -1
            For i = 1 To ToolList.Count
                If Not ToolList.Item(i) Is Nothing Then
                    pos = pos + 1
                    If pos = ind Then
                        Tool = ToolList.Item(i)
                        Exit For
                    End If
                End If
            Next i
            QualSettings = NewProbe.QualificationSettings
            ProbeName = NewProbe.Name
            NumHits = QualSettings.NumHits
            ' Mode was added to avoid keeping calibration window uptill itll run, now calibration run from here will be dialog less calibration
            QualSettings.SetTool(Tool)
            QualSettings.Mode = PCDLRN.DCCMODE.PCD_DCC
            QualSettings.ToolMoved = PCDLRN.ENUM_TOOL_MOVED.TOOL_MOVED_YES
            ' Selecting all tips makes one Qualify2 call calibrate every tip of the probe.
            NewProbe.SelectAllTips()
            Me.Hide()
            NewProbe.Qualify2(QualSettings) 'calibrate the probe

        Else
            MsgBox(My.Resources.str164 & vbCr & My.Resources.str165, MsgBoxStyle.OkOnly, My.Resources.str102)
            Exit Sub
        End If

        ' Changes are saved only after the calibration path; both early exits return without
        ' saving.
        ProbeList.SaveChanges()
        End 'end the application

    End Sub

    Private Sub CancelButn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CancelButn.Click
        'Cancel everything that we've done
        ProbeList.CancelChanges()
        End 'end the application
    End Sub

    Private Sub FinishButn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles FinishButn.Click
        'Calibrate and save everything
        ProbeList.SaveChanges()
        End 'end the application
    End Sub

    Private Sub Step4_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Dim i As Object
        Dim ProbeName As String
        Dim Tool As Object

        ' This attaches to an already running PCD application and throws if none is running.
        PCDApp = CType(Runtime.InteropServices.Marshal.GetActiveObject("PCDLRN.Application"), PCDLRN.Application)
        PartProgs = PCDApp.PartPrograms
        Part = PCDApp.ActivePartProgram 'there is only 1 part program -- work for a single part

        ProbeList = Part.Probes() 'create a list of probes
        ToolList = Part.Tools

        ' The probe name entered in Step1 must match a probe in this part program's list.
        ProbeName = Step1.Text1.Text
        NewProbe = ProbeList.Item(ProbeName)
        TipList = NewProbe.Tips  'create a list of tips for the probe

        ' The tool list is one-based, and empty entries are left out of the combo box.
        For i = 1 To ToolList.Count
            Tool = ToolList.Item(i)
            If Not Tool Is Nothing Then
                Combo1.Items.Add(Tool.ID)
            End If
        Next i

        Me.Text = My.Resources.str160
        Image4.Image = My.Resources.bmp104
        HelpText.Text = My.Resources.str166
        Label1.Text = My.Resources.str161
        CalibrateBtn.Text = My.Resources.str162
        CancelButn.Text = My.Resources.str108
        FinishButn.Text = My.Resources.str167
        PrevButn.Text = My.Resources.str113

    End Sub

    Private Sub PrevButn_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PrevButn.Click
        'Return back to the previous screen
        Me.Hide()
        Step3.Show()
    End Sub
End Class
