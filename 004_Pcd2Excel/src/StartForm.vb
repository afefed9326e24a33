' Shows the export start dialog for a part program. SetExportParam takes the program's full path
' and name, looks for the matching .P2X settings file beside it and, through LoadIniFile, fills
' the labels, separator and output file name from that file; when the file or its output name is
' missing, it disables Continue. Execute then pumps Windows messages until the Cancel, Continue or
' Configure button clears bExecuteFlag, and returns the code that button stored in
' RequestedAction. When bExcelAbsent is true, the output is CSV whatever the settings file asks.
' SetExportParam has to run before Execute for the output fields to hold values.
Partial Friend Class StartForm

    Private RequestedAction As Short
    Private OverwriteMode As Short
    Private bExcelFlag As Boolean
    Private bExecuteFlag As Boolean
    Private FullFileName As String
    Private bExcelAbsent As Boolean
    Private strSeparator As String

    Private Declare Function GetQueueStatus Lib "user32" (ByVal qsFlags As Integer) As Integer
    Private Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer

    Public Sub SetExportParam(ByRef FullName As String, ByRef Name_Renamed As String)
        Dim tmp_Renamed As Object
        Dim j As Short
        Dim Prg As String
        Dim UpperFullName As String
        Dim FileExcel As String
        Dim FileName As String
        Me.RequestedAction = 2

        'Parse the PrgFileName
        Prg = UCase(Name_Renamed)
        UpperFullName = UCase(FullName)
        j = Microsoft.VisualBasic.InStrRev(UpperFullName, Prg) - 1
        tmp_Renamed = Microsoft.VisualBasic.Left(FullName, j)

        'Initialize the OutputFile
        PartProgramNameText.Text = FullName

        ' The settings file sits beside the program. For example, "C:\Parts\Abc.prg" gives
        ' "C:\Parts\Abc.P2X" and FileName "ABC.P2X". A path without ".PRG" makes j -1, and Left
        ' then throws.
        j = Microsoft.VisualBasic.InStrRev(UpperFullName, ".PRG") - 1
        FileExcel = Microsoft.VisualBasic.Left(FullName, j) & ".P2X"

        j = Microsoft.VisualBasic.InStrRev(Prg, ".PRG") - 1
        FileName = Microsoft.VisualBasic.Left(Prg, j) & ".P2X"

        'Look if the initialization file exists
        If Microsoft.VisualBasic.Dir(FileExcel).ToLower = FileName.ToLower Then
            ExportOrderLabel.Visible = True
            StatusText.Visible = False
            ContinueCommand.Enabled = True

            'Initialize all the values from the file
            Call LoadIniFile(FileExcel)
        Else
            ExportOrderLabel.Visible = False
            StatusText.Visible = True
            StatusText.Text = MyLoadResString(151)
            ContinueCommand.Enabled = False
        End If
    End Sub
    Private Sub LoadIniFile(ByRef IniFile As String)
        Dim RetSize As Short
        Dim Buffer As String
        Dim NbGauge As Object

        Dim bufferLoc As String
        Dim resultFlag As Integer

        'VBto upgrade warning: NbGauge As Object
        NbGauge = GetPrivateProfileInt("OUTPUTFILE", "TYPE", 0, IniFile)
        bExcelFlag = (NbGauge = 0)
        ' When Excel is absent, output is CSV whatever TYPE says; the same override is applied
        ' again before the output file name is built.
        If bExcelAbsent Then
            bExcelFlag = 0 'false
        Else
            bExcelFlag = (NbGauge = 0)
        End If

        If bExcelFlag Then
            ToLabel.Text = MyLoadResString(202) & " " & MyLoadResString(103)
        Else
            ToLabel.Text = MyLoadResString(202) & " " & MyLoadResString(104)
        End If

        ' GetPrivateProfileString writes into the pre-sized buffer and returns the number of
        ' characters it copied, so Left trims off the padding; a name longer than the buffer comes
        ' back cut short.
        Buffer = Microsoft.VisualBasic.Space(1024)
        RetSize = GetPrivateProfileString("OUTPUTFILE", "NAME", "", Buffer, 1024, IniFile)
        ' A missing or empty NAME leaves no output target, so Continue is disabled even though the
        ' settings file exists.
        If RetSize = 0 Then
            ExportOrderLabel.Visible = False
            StatusText.Visible = True
            StatusText.Text = MyLoadResString(157)
            ContinueCommand.Enabled = False
            FullFileName = ""
        Else
            FullFileName = Microsoft.VisualBasic.Left(Buffer, RetSize)
        End If
        Buffer = Microsoft.VisualBasic.Space(10)
        RetSize = GetPrivateProfileString("OUTPUTFILE", "SEPARATOR", "", Buffer, 10, IniFile)
        If RetSize > 0 Then
            strSeparator = Microsoft.VisualBasic.Left(Buffer, RetSize)
        Else
            ' Without a SEPARATOR key, the separator comes from the Windows locale: the call fills
            ' the four-character null buffer, and the text before the first null is kept.
            bufferLoc = New String(Chr(0), 4)
            resultFlag = GetLocaleInfo(1024, 12, bufferLoc, Microsoft.VisualBasic.Len(bufferLoc))
            strSeparator = Microsoft.VisualBasic.Left(bufferLoc, Microsoft.VisualBasic.InStr(bufferLoc, Chr(0)) - 1)
        End If
        RetSize = GetPrivateProfileInt("OUTPUTFILE", "EXPORT MODE", 0, IniFile)
        If RetSize = 0 Then
            ExportOrderLabel.Text = MyLoadResString(152)
        Else
            ExportOrderLabel.Text = MyLoadResString(153)
        End If
        ' OVERWRITE 0, the default, builds a new file name from NAME through CreateNextFilename
        ' with an xls or csv extension; any other value reuses NAME as it is.
        OverwriteMode = GetPrivateProfileInt("OUTPUTFILE", "OVERWRITE", 0, IniFile)

        If bExcelAbsent Then
            bExcelFlag = 0 'false
        End If
        If Not (FullFileName = "") Then
            If OverwriteMode = 0 Then
                If bExcelFlag Then
                    OutputFileNameText.Text = CreateNextFilename(FullFileName, "xls")
                Else
                    OutputFileNameText.Text = CreateNextFilename(FullFileName, "csv")
                End If
            Else
                OutputFileNameText.Text = FullFileName
            End If
        End If
    End Sub
    ''' <summary>
    ''' Blocks the caller by spinning on DoEvents so the form's button clicks can still run; it
    ''' returns 1 for Cancel, 2 for Continue and 3 for Configure.
    ''' </summary>
    Public Function Execute() As Short
        bExecuteFlag = 1 'true
        System.Windows.Forms.Application.DoEvents()
        While bExecuteFlag
            System.Windows.Forms.Application.DoEvents()
        End While
        Execute = RequestedAction
    End Function

    Private Sub StartForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ExportingLabel.Text = MyLoadResString(201)
        ToLabel.Text = MyLoadResString(202)
        CancelCommand.Text = MyLoadResString(130)
        ContinueCommand.Text = MyLoadResString(131)
        ConfigureCommand.Text = MyLoadResString(150)
        StatusText.Visible = False
    End Sub

    Private Sub CancelCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelCommand.Click
        RequestedAction = 1
        bExecuteFlag = 0 'false
        ' Hiding rather than closing keeps FormClosing, which ends the program, from firing.
        Me.Hide()
    End Sub

    Private Sub ConfigureCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ConfigureCommand.Click
        RequestedAction = 3
        bExecuteFlag = 0 'false
        Me.Hide()
    End Sub

    Private Sub ContinueCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ContinueCommand.Click
        RequestedAction = 2
        bExecuteFlag = 0 'Nothing more
        Me.Hide()
    End Sub

    Private Sub StartForm_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        End
        eventArgs.Cancel = Cancel
    End Sub
End Class
