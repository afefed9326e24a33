Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports Xunit

''' <summary>
''' Pcd2Excel against the PCDLRN stand-in, on a part program with several dimensions and on one with none: the start
''' and options dialogs driven through their own handlers in this process, the exports run by the program itself in
''' batch mode (Pcd2Excel.exe A) with the host's window on the desktop (USER32_WINDOWS).
''' </summary>
Public Class Pcd2ExcelTests
    Implements IDisposable

    ' Statistics ON, a trace field, a location (the only commands run in the last execution), a distance, a feature
    ' control frame (bilateral profile table), a geometric tolerance; the angle after statistics OFF is skipped.
    Private Const Dimensions As String = "PCDLRN STAND-IN PART PROGRAM
NAME BRACKET-7
EXECUTIONS 3
COMMAND STATISTICS
.StatMode PCD_STATS_ON
END
COMMAND TRACEFIELD
ID 0 OPERATOR
TRACE_VALUE 0 Smith
END
COMMAND DIMENSION_START_LOCATION
ID 0 LOC1
REF_ID 0 CIR1
UNIT_TYPE 0 MM
.Executed True
END
COMMAND DIMENSION_X_LOCATION
NOMINAL 0 10
DIM_MEASURED 0 10.02
F_PLUS_TOL 0 0.05
F_MINUS_TOL 0 0.05
DIM_DEVIATION 0 0.02
DIM_OUTTOL 0 0
.Executed True
END
COMMAND DIMENSION_END_LOCATION
.Executed True
END
COMMAND DIMENSION_2D_DISTANCE
ID 0 DIST1
REF_ID 1 CIR1
REF_ID 2 CIR2
UNIT_TYPE 0 MM
NOMINAL 0 20
DIM_MEASURED 0 20.1
F_PLUS_TOL 0 0.2
F_MINUS_TOL 0 0.1
DIM_DEVIATION 0 0.1
DIM_OUTTOL 0 0
END
COMMAND FEATURE_CONTROL_FRAME
ID 0 FCF1
REF_ID 1 CIR1
UNIT_TYPE 0 MM
RPT_DIMENSION_TABLES 1 0
RPT_DIMENSION_TABLES 2 0
RPT_DIMENSION_TABLES 3 0
RPT_DIMENSION_TABLES 4 0
RPT_DIMENSION_TABLES 5 0
RPT_DIMENSION_TABLES 7 0
RPT_DIMENSION_TABLES 8 0
RPT_DIMENSION_TABLES 9 1
RPT_DIMENSION_TABLES 10 0
LINE2_FEATNAME 1 CIR1
LINE2_TOL 1 0.5
LINE2_DEV 1 0.12
LINE2_UNUSEDZONE 1 0.38
LINE2_ISBILATERAL 1 0
END
COMMAND ASME_TOLERANCE_COMMAND
ID 0 POS1
REF_ID 1 CIR2
SEGMENT_TOGGLE 1 1
UNIT_TYPE 0 MM
.Ex:SEG=1:SEGMENT_TYPE:1 1
.Ex:SEG=1:REF_ID:1 CIR2
.Ex:SEG=1:AXIS:1 TP
.Ex:SEG=1:NOMINAL:1 0
.Ex:SEG=1:DIM_MEASURED:1 0.08
.Ex:SEG=1:F_PLUS_TOL:1 0.1
.Ex:SEG=1:DIM_DEVIATION:1 0.08
.Ex:SEG=1:DIM_OUTTOL:1 0
END
COMMAND STATISTICS
.StatMode PCD_STATS_OFF
END
COMMAND DIMENSION_2D_ANGLE
ID 0 ANG1
NOMINAL 0 45
DIM_MEASURED 0 45.3
END
"

    ''' <summary>
    ''' Has no dimension, trace or statistics commands, no EXECUTIONS line and no .Executed marks.
    ''' In the export tests this gives a workbook with only its headers and a CSV with no Dimension
    ''' line, and in export mode 1 no file at all.
    ''' </summary>
    Private Const NoDimensions As String = "PCDLRN STAND-IN PART PROGRAM
NAME EMPTY
COMMAND AUTO_CIRCLE
ID 0 CIR1
END
"

    ''' <summary>
    ''' Each test instance gets its own folder named by a new GUID, so the out.xls, out.csv and .P2X
    ''' files of one test never meet another's. MakePart creates the folder and Dispose removes it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "Pcd2Excel" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The Exists check keeps Dispose from throwing when a test failed before MakePart created
        ' the folder.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub

    ''' <summary>Writes the part program (and its .P2X settings when given) to the test's folder.</summary>
    Private Function MakePart(ByVal text As String, ByVal settings As String, Optional ByVal name As String = "part") As String
        ' CreateDirectory does nothing when the folder is already there, so a second part program
        ' (the options test's "other") lands beside the first.
        Directory.CreateDirectory(folder)
        Dim prg As String = Path.Combine(folder, name & ".prg")
        ' The multi-line constants carry the line endings of this source file; dropping every CR
        ' leaves LF-only lines whatever those endings are.
        File.WriteAllText(prg, text.Replace(vbCr, ""))
        ' The settings file has the part program's base name and the .P2X extension, in the same
        ' folder, which is where the options test reads them back. Passing Nothing writes no
        ' settings file, as the no-settings cases need.
        If settings IsNot Nothing Then File.WriteAllText(Path.Combine(folder, name & ".P2X"), settings)
        Return prg
    End Function

    ''' <summary>Settings as the options dialog writes them: TYPE 0 Excel / 1 CSV, the file replaced, statistics and trace fields used.</summary>
    Private Function Settings(ByVal type As Integer, ByVal output As String, Optional ByVal layout As Integer = 0, Optional ByVal exportMode As Integer = 0, Optional ByVal useStat As Integer = 1) As String
        ' The output NAME is joined with the test folder, so the export lands where the test reads
        ' it. For example, Settings(1, "out.csv", exportMode:=1, useStat:=0) gives TYPE=1, EXPORT
        ' MODE=1, USE STAT=0 and LAYOUT=0, with OVERWRITE, STATISTIC COUNT and USE TRACEFIELD all
        ' 1.
        Return "[OUTPUTFILE]" & vbLf & "TYPE=" & type & vbLf & "OVERWRITE=1" & vbLf & "SEPARATOR=," & vbLf &
            "EXPORT MODE=" & exportMode & vbLf & "NAME=" & Path.Combine(folder, output) & vbLf &
            "[HEADERS]" & vbLf & "STATISTIC COUNT=1" & vbLf & "DATE&TIME=0" & vbLf &
            "[DIMENSION]" & vbLf & "USE STAT=" & useStat & vbLf & "USE TRACEFIELD=1" & vbLf & "LAYOUT=" & layout & vbLf &
            "ALL FIELD LABEL=0" & vbLf & "SEPARATOR=0" & vbLf
    End Function

    ''' <summary>Runs Pcd2Excel.exe A (batch mode) with the part program open in the host; fails on its error output.</summary>
    Private Shared Sub RunBatch(ByVal prg As String)
        ' The executable is taken from the test's own base directory and started under mono with
        ' the single argument A.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Pcd2Excel.exe") & """ A")
        start.UseShellExecute = False
        start.RedirectStandardError = True
        ' Only the child sees these variables. USER32_WINDOWS puts the host's window on the
        ' desktop, PCDLRN_PARTPROGRAM names the file open in the host, and MONO_IOMAP=all lets
        ' Mono resolve paths regardless of case and slash direction.
        start.EnvironmentVariables("USER32_WINDOWS") = "CytaVikIncPC-DMISWndClass"
        start.EnvironmentVariables("PCDLRN_PARTPROGRAM") = prg
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(start)
            ' Standard error is read to its end before waiting, so a child that fills the pipe
            ' cannot block while the test waits for it to exit.
            Dim errors As String = p.StandardError.ReadToEnd()
            ' The run gets up to 120 seconds; a non-zero exit code fails the test with the child's
            ' error output in the message.
            Assert.True(p.WaitForExit(120000), "Pcd2Excel did not end")
            Assert.True(p.ExitCode = 0, "Pcd2Excel ended with " & p.ExitCode & ": " & errors)
        End Using
    End Sub

    ''' <summary>A form of the program, its string table loaded first as Main does.</summary>
    Private Shared Function NewForm(ByVal name As String) As Object
        ' The program assembly is loaded by name, so Pcd2Excel.exe must sit beside the tests.
        ' InitResString is shared and takes one argument, here passed Nothing, and it runs before
        ' the form is created.
        Dim program As Assembly = Assembly.Load("Pcd2Excel")
        program.GetType("Pcd2Excel.Pcd2Excel").GetMethod("InitResString").Invoke(Nothing, New Object() {Nothing})
        Return Activator.CreateInstance(program.GetType("Pcd2Excel." & name))
    End Function

    ''' <summary>
    ''' Lines in [brackets] set the current section; the first "key=" line in the wanted section
    ''' gives the value, trimmed. Nothing comes back when the key is absent, which is how the
    ''' Defaults check proves NAME was not written. Section and key must match exactly, with no
    ''' leading spaces.
    ''' </summary>
    Private Shared Function ReadIni(ByVal file As String, ByVal section As String, ByVal key As String) As String
        Dim current As String = ""
        For Each line As String In System.IO.File.ReadAllLines(file)
            If line.StartsWith("[") Then
                current = line.Trim("["c, "]"c)
            ElseIf current = section AndAlso line.StartsWith(key & "=") Then
                Return line.Substring(key.Length + 1).Trim()
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Each button gives Execute its own result: Cancel 1, Continue 2, Configure 3.
    ''' </summary>
    <Theory>
    <InlineData("ContinueCommand", 2)>
    <InlineData("ConfigureCommand", 3)>
    <InlineData("CancelCommand", 1)>
    Public Sub StartDialogGivesTheChosenAction(ByVal button As String, ByVal expected As Short)
        ' Settings of type 0 exist, so Continue is enabled and the dialog shows Excel and the
        ' settings' output name.
        Dim prg As String = MakePart(Dimensions, Settings(0, "out.xls"))
        Dim form As Object = NewForm("StartForm")
        form.Show()
        form.SetExportParam(prg, "part.prg")
        Assert.True(form.ContinueCommand.Enabled)
        Assert.Equal("To: Excel", form.ToLabel.Text)
        Assert.Equal(Path.Combine(folder, "out.xls"), form.OutputFileNameText.Text)

        Dim clicked As Button = CallByName(form, button, CallType.Get)
        ' The click is posted to the form's message queue rather than done now, so it is handled
        ' only once Execute is running; Execute then returns the button's code with the form
        ' hidden.
        form.BeginInvoke(New MethodInvoker(AddressOf clicked.PerformClick))
        Assert.Equal(expected, form.Execute())
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Public Sub StartDialogWithoutSettingsOffersOnlyConfigure()
        ' No .P2X is written, so the part program has no settings at all.
        Dim prg As String = MakePart(NoDimensions, Nothing)
        Dim form As Object = NewForm("StartForm")
        form.Show()
        form.SetExportParam(prg, "part.prg")
        Assert.False(form.ContinueCommand.Enabled)
        Assert.Equal("This part program has no export settings yet: choose Configure.", form.StatusText.Text)
    End Sub

    <Fact>
    Public Sub OptionsDialogSavesTheSettingsOfThePartProgramAndTheDefaults()
        Dim prg As String = MakePart(Dimensions, Nothing)
        ' The defaults file lives under the host's Path in WIZARDS. The folder is created in case
        ' it is missing, and any earlier defaults are deleted so this part program gets the
        ' built-in values.
        Dim host As String = New PCDLRN.Application().Path
        Dim defaults As String = Path.Combine(host, "WIZARDS", "DEFAULT.P2X")
        Directory.CreateDirectory(Path.GetDirectoryName(defaults))
        File.Delete(defaults)
        Try
            Dim form As Object = NewForm("MainForm")
            ' SetPartName already writes part.P2X, which is why TYPE can be read as 0 before any
            ' control is touched.
            form.SetPartName(prg, "part.prg", host)
            Dim ini As String = Path.Combine(folder, "part.P2X")
            Assert.Equal("0", ReadIni(ini, "OUTPUTFILE", "TYPE"))

            form.Show()
            form.OutputFileNameText.Text = Path.Combine(folder, "result.txt")
            form.cboxCSV.Checked = True
            form.ByColumnOption.Checked = True
            ' The ticked controls map to saved values: cboxCSV gives TYPE 1, the second export
            ' option gives EXPORT MODE 1, and ByColumnOption gives LAYOUT 1.
            form._ExportOrExecutionOption_1.Checked = True
            form.StatCountCheck.Checked = True
            form.UseStatCheck.Checked = True
            ' Defaults keeps all but the output file for the part programs that have no settings yet.
            form.DefaultsCommand.PerformClick()
            Assert.Null(ReadIni(defaults, "OUTPUTFILE", "NAME"))
            ' Continue both hides the dialog and writes the part program's .P2X, so the reads
            ' below see the edited values.
            form.ContinueCommand.PerformClick()
            Assert.False(form.Visible)
            Assert.Equal("1", ReadIni(ini, "OUTPUTFILE", "TYPE"))
            Assert.Equal(Path.Combine(folder, "result.txt"), ReadIni(ini, "OUTPUTFILE", "NAME"))
            Assert.Equal("1", ReadIni(ini, "OUTPUTFILE", "EXPORT MODE"))
            Assert.Equal("1", ReadIni(ini, "HEADERS", "STATISTIC COUNT"))
            Assert.Equal("1", ReadIni(ini, "DIMENSION", "USE STAT"))
            Assert.Equal("1", ReadIni(ini, "DIMENSION", "LAYOUT"))

            Dim other As Object = NewForm("MainForm")
            ' "other" has no settings file, so its new .P2X takes the saved defaults (CSV, by
            ' column, statistic count) rather than the built-in values.
            other.SetPartName(MakePart(NoDimensions, Nothing, "other"), "other.prg", host)
            Dim otherIni As String = Path.Combine(folder, "other.P2X")
            Assert.Equal("1", ReadIni(otherIni, "OUTPUTFILE", "TYPE"))
            Assert.Equal("1", ReadIni(otherIni, "DIMENSION", "LAYOUT"))
            Assert.Equal("1", ReadIni(otherIni, "HEADERS", "STATISTIC COUNT"))
        Finally
            ' The defaults are removed in Finally, so no later test picks them up, pass or fail.
            File.Delete(defaults)
        End Try
    End Sub

    <Fact>
    Public Sub OptionsDialogInColumnLayoutKeepsTheRowStartCells()
        ' Layout 1 is by column; the row and column layouts keep separate header rows, here 3 and
        ' 7.
        Dim prg As String = MakePart(Dimensions, Settings(0, "out.xls", 1) & "[DIMENSION BY ROW]" & vbLf & "HEADER ROW=3" & vbLf &
            "[DIMENSION BY COL]" & vbLf & "HEADER ROW=7" & vbLf)
        Dim form As Object = NewForm("MainForm")
        form.SetPartName(prg, "part.prg", New PCDLRN.Application().Path)
        form.Show()
        ' An edit left by focus is a column cell: by row shows its own cell, by column the edit again.
        form.HRow.Focus()
        form.HRow.Text = "8"
        form.DRow.Focus()
        form.ByRowOption.Checked = True
        Assert.Equal(" 3", form.HRow.Text)
        form.ByColumnOption.Checked = True
        Assert.Equal(" 8", form.HRow.Text)
        form.ContinueCommand.PerformClick()
        Dim ini As String = Path.Combine(folder, "part.P2X")
        ' Both sections are saved: the row start stays 3 and the column start becomes 8.
        Assert.Equal("3", ReadIni(ini, "DIMENSION BY ROW", "HEADER ROW"))
        Assert.Equal("8", ReadIni(ini, "DIMENSION BY COL", "HEADER ROW"))
    End Sub

    <Fact>
    Public Sub OptionsDialogGivesBackAStartCellTooLarge()
        Dim form As Object = NewForm("MainForm")
        form.SetPartName(MakePart(Dimensions, Settings(0, "out.xls")), "part.prg", New PCDLRN.Application().Path)
        form.Show()
        form.HRow.Focus()
        ' 40000 is refused when focus leaves the field, and the field gives back the 2 it held
        ' before.
        form.HRow.Text = "40000"
        form.DRow.Focus()
        Assert.Equal(" 2", form.HRow.Text)
    End Sub

    ' By row each record is a row from B9 down, its fields to the right; by column the same turned.
    <Theory>
    <InlineData(0, True)>
    <InlineData(1, True)>
    <InlineData(0, False)>
    Public Sub ExportsTheDimensionsToAWorkbook(ByVal layout As Integer, ByVal withDimensions As Boolean)
        ' The cases are by row with dimensions, by column with dimensions, and by row with no
        ' dimensions.
        Dim prg As String = MakePart(If(withDimensions, Dimensions, NoDimensions), Settings(0, "out.xls", layout))
        RunBatch(prg)

        ' The workbook is loaded from a stream of its bytes, so it is opened by content rather
        ' than by the .xls name.
        Using book As New XLWorkbook(New MemoryStream(File.ReadAllBytes(Path.Combine(folder, "out.xls"))))
            Dim sheet As IXLWorksheet = book.Worksheet(1)
            ' Record n, field k is cell (9+n, 2+k) by row and cell (9+k, 2+n) by column. For
            ' example, record(3, 9) reads B12:J12 by row and E9:E17 by column. Empty cells join as
            ' empty text, so "||" means three empty fields.
            Dim record = Function(n As Integer, fields As Integer) String.Join("|", Enumerable.Range(0, fields).Select(
                Function(k) If(layout = 0, sheet.Cell(9 + n, 2 + k), sheet.Cell(9 + k, 2 + n)).Value.ToString()))
            Assert.Equal("Statistic count:", sheet.Cell("B6").Value.ToString())
            If Not withDimensions Then
                Assert.Equal("EMPTY", sheet.Cell("C3").Value.ToString())
                Assert.Equal("||", record(0, 3))
                Return
            End If
            Assert.Equal("BRACKET-7", sheet.Cell("C3").Value.ToString())
            ' C6 holds the number 3 taken from EXECUTIONS 3, since STATISTIC COUNT=1.
            Assert.Equal(3.0, sheet.Cell("C6").Value.GetNumber())
            Assert.Equal("Trace field|OPERATOR|Smith", record(0, 3))
            Assert.Equal("LOC1|Units|MM", record(1, 3))
            Assert.Equal("Dimension|Description|Axis|Nominal|Measured|+Tol|-Tol|Deviation|Out of tolerance", record(2, 9))
            Assert.Equal("LOC1|Dimension Start Location (CIR1)|X|10|10.02|0.05|0.05|0.02|0", record(3, 9))
            Assert.Equal("DIST1|Dimension 2D Distance (CIR1,CIR2)||20|20.1|0.2|0.1|0.1|0", record(6, 9))
            Assert.Equal("Dimension|Description|Axis|Feature|Tol|Unused Zone|Deviation", record(8, 7))
            Assert.Equal("FCF1|Feature Control Frame (CIR1)||CIR1|0.5|0.38|0.12", record(9, 7))
            ' The geometric tolerance takes twelve fields, with its segment's axis, SEG=1 and
            ' values; two fields it does not set stay empty.
            Assert.Equal("POS1|Asme Tolerance Command (CIR2)|CIR2|TP|SEG=1|0|0.08|0.1|||0.08|0", record(12, 12))
            ' Statistics OFF: the angle is left out.
            Assert.Equal("", record(13, 1))
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ExportsTheDimensionsToCsv(ByVal withDimensions As Boolean)
        ' TYPE 1 writes CSV with the comma separator, by row and with statistics used.
        Dim prg As String = MakePart(If(withDimensions, Dimensions, NoDimensions), Settings(1, "out.csv"))
        RunBatch(prg)

        ' Trailing commas are trimmed so the expected lines match whatever padding a row gets.
        ' Every data line starts with a comma, an empty first column.
        Dim lines As String() = File.ReadAllLines(Path.Combine(folder, "out.csv")).Select(Function(l) l.TrimEnd(","c)).ToArray()
        If Not withDimensions Then
            Assert.Contains(",""Part name:""", lines)
            Assert.DoesNotContain(lines, Function(l) l.Contains("Dimension"))
            Return
        End If
        Assert.Contains(",""Trace field"",OPERATOR,Smith", lines)
        ' Location values below 1 are written without a leading zero (.05), while the geometric
        ' tolerance's values keep theirs (0.08).
        Assert.Contains(",LOC1,""Dimension Start Location (CIR1)"",X,10,10.02,.05,.05,.02,0", lines)
        Assert.Contains(",DIST1,""Dimension 2D Distance (CIR1,CIR2)"",,20,20.1,.2,.1,.1,0", lines)
        Assert.Contains(",FCF1,""Feature Control Frame (CIR1)"",,CIR1,.5,.38,.12", lines)
        Assert.Contains(",POS1,""Asme Tolerance Command (CIR2)"",CIR2,TP,SEG=1,0,0.08,0.1,,,0.08", lines)
        Assert.DoesNotContain(lines, Function(l) l.StartsWith(",ANG1"))
    End Sub

    ' Neither segment has summary axes; the second is written after the first.
    <Fact>
    Public Sub ExportsTheSegmentsAfterOneWithoutSummaryAxes()
        ' Both segments are toggled on, but only segment 1 has a SEGMENT_TYPE; with USE STAT=0 the
        ' statistics and trace handling is off.
        Dim prg As String = MakePart("PCDLRN STAND-IN PART PROGRAM
NAME SEGMENTS
COMMAND ASME_TOLERANCE_COMMAND
ID 0 POS1
REF_ID 1 CIR2
SEGMENT_TOGGLE 1 1
SEGMENT_TOGGLE 2 1
.Ex:SEG=1:SEGMENT_TYPE:1 1
.Ex:SEG=1:AXIS:1 TP
.Ex:SEG=1:DIM_MEASURED:1 0.08
.Ex:SEG=2:AXIS:1 TP
.Ex:SEG=2:DIM_MEASURED:1 0.05
END
", Settings(0, "out.xls", useStat:=0))
        RunBatch(prg)

        Using book As New XLWorkbook(New MemoryStream(File.ReadAllBytes(Path.Combine(folder, "out.xls"))))
            ' Columns B through H are read (2 to 8), joined with "|".
            Dim row = Function(r As Integer) String.Join("|", Enumerable.Range(2, 7).Select(Function(c) book.Worksheet(1).Cell(r, c).Value.ToString()))
            Assert.Equal("POS1|Asme Tolerance Command (CIR2)||TP|SEG=1||0.08", row(11))
            Assert.Equal("POS1|Asme Tolerance Command (CIR2)||TP|SEG=2||0.05", row(14))
        End Using
    End Sub

    ' EXPORT MODE 1: only the commands run in the last execution (here without the statistics commands, which did
    ' not run); none run, nothing is written.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ExportsOnlyTheExecutedCommands(ByVal withDimensions As Boolean)
        ' With EXPORT MODE 1 only commands marked .Executed count; USE STAT=0 keeps the statistics
        ' commands out.
        Dim prg As String = MakePart(If(withDimensions, Dimensions, NoDimensions), Settings(1, "out.csv", exportMode:=1, useStat:=0))
        RunBatch(prg)

        Dim output As String = Path.Combine(folder, "out.csv")
        If Not withDimensions Then
            ' NoDimensions has no executed command, so no output file is created at all.
            Assert.False(File.Exists(output))
            Return
        End If
        Dim lines As String() = File.ReadAllLines(output)
        Assert.Contains(lines, Function(l) l.StartsWith(",LOC1,""Dimension Start Location (CIR1)"",X,10,10.02"))
        ' DIST1 and the trace field have no .Executed mark, so neither appears.
        Assert.DoesNotContain(lines, Function(l) l.Contains("DIST1") OrElse l.Contains("OPERATOR"))
    End Sub

End Class
