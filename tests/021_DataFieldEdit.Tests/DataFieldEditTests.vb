Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Runs Form1 of DataFieldEdit.exe in this process against the PCDLRN stand-in: the host's window is on the
''' desktop (USER32_WINDOWS) and a part program file is open in it.
''' </summary>
Public Class DataFieldEditTests

    ''' <summary>
    ''' Two circles with X and diameter, and one plane, each ending in END, with LF line breaks.
    ''' </summary>
    Private Const Program As String =
        "PCDLRN STAND-IN PART PROGRAM" & vbLf &
        "COMMAND AUTO_CIRCLE" & vbLf & "ID 0 CIR1" & vbLf & "THEO_X 0 10" & vbLf & "THEO_DIAM 0 10" & vbLf & "END" & vbLf &
        "COMMAND AUTO_CIRCLE" & vbLf & "ID 0 CIR2" & vbLf & "THEO_X 0 30" & vbLf & "THEO_DIAM 0 12" & vbLf & "END" & vbLf &
        "COMMAND AUTO_PLANE" & vbLf & "ID 0 PLN1" & vbLf & "THEO_K 0 1" & vbLf & "END" & vbLf

    ''' <summary>
    ''' USER32_WINDOWS is set in this process because the form runs here. Each call writes a new
    ''' uniquely named file and opens it through the host, so every test edits its own copy.
    ''' </summary>
    Private Shared Function OpenPart(Optional ByVal text As String = Program) As PCDLRN.PartProgram
        Environment.SetEnvironmentVariable("USER32_WINDOWS", "CytaVikIncPC-DMISWndClass")
        Dim file As String = Path.Combine(Path.GetTempPath(), "DataFieldEdit" & Guid.NewGuid().ToString("N") & ".prg")
        System.IO.File.WriteAllText(file, text)
        Return New PCDLRN.Application().PartPrograms.Open(file, "")
    End Function

    ''' <summary>
    ''' The form is created by reflection from the DataFieldEdit assembly. Show raises Load, so
    ''' whatever the form fills on loading is in place before the controls are read.
    ''' </summary>
    Private Shared Function ShowForm() As Form
        Dim f As Form = CType(Activator.CreateInstance(Assembly.Load("DataFieldEdit").GetType("DataFieldEdit.Form1")), Form)
        f.Show()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' The search covers nested containers; an unknown name makes the (0) index throw, failing
        ' the test.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Items(ByVal c As ComboBox) As String()
        Return c.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub FillsTheCombosFromTheActiveProgram()
        OpenPart()
        Using f As Form = ShowForm()
            Dim types As ComboBox = Find(Of ComboBox)(f, "CommandTypesCombo")
            ' The first entry covers all types; the two circles give one "Auto Circle" entry.
            Assert.Equal({"(All command types)", "Auto Circle", "Auto Plane"}, Items(types))

            ' Index 2 is Auto Plane, whose only fields are ID and THEO_K.
            types.SelectedIndex = 2
            Assert.Equal({"ID", "THEO_K"}, Items(Find(Of ComboBox)(f, "DataTypesCombo")))
        End Using
    End Sub

    ' Commands without the data type are skipped; with "change from" only fields holding that text change.
    <Theory>
    <InlineData("Auto Circle", "THEO_DIAM", "10", "11,12,")>
    <InlineData("(All command types)", "THEO_X", Nothing, "11,11,")>
    Public Sub ChangesTheFieldOfTheChosenCommands(ByVal commandType As String, ByVal dataType As String, ByVal changeFrom As String, ByVal expected As String)
        ' In the first case CIR1's diameter 10 becomes 11 while CIR2's 12 does not match. The
        ' plane has no THEO_DIAM or THEO_X, so it reads empty and the result ends in a comma.
        Dim part As PCDLRN.PartProgram = OpenPart()
        Using f As Form = ShowForm()
            Dim types As ComboBox = Find(Of ComboBox)(f, "CommandTypesCombo")
            types.SelectedIndex = types.Items.IndexOf(commandType)
            Dim data As ComboBox = Find(Of ComboBox)(f, "DataTypesCombo")
            data.SelectedIndex = data.Items.IndexOf(dataType)
            ' Type index 0 matches the 0 in the program's "THEO_DIAM 0 10" lines.
            Find(Of TextBox)(f, "Text1").Text = "0"
            Find(Of TextBox)(f, "ChangeToText").Text = "11"
            ' Change-from is ticked only when the case gives a text; otherwise every matching
            ' field changes.
            Find(Of CheckBox)(f, "UseChangeFrom").Checked = changeFrom IsNot Nothing
            Find(Of TextBox)(f, "ChangeFromEdit").Text = changeFrom
            Find(Of Button)(f, "Command1").PerformClick()

            ' The enum member is parsed from the same name as the combo entry.
            Dim field As PCDLRN.ENUM_FIELD_TYPES = [Enum].Parse(GetType(PCDLRN.ENUM_FIELD_TYPES), dataType)
            Dim result As String = String.Join(",", part.Commands.Cast(Of PCDLRN.Command)().Select(Function(c) c.GetText(field, 0)))
            Assert.Equal(expected, result)
            Dim log As ListBox = Find(Of ListBox)(f, "Output")
            ' The log opens with the first changed command, CIR1, and ends with "Done.".
            Assert.Equal("Done.", log.Items(log.Items.Count - 1))
            Assert.StartsWith("Changed Auto Circle CIR1 with UID = (", log.Items(0).ToString())

            ' Save writes the edited program back to its file, where the new value must appear as
            ' text.
            part.Save()
            Assert.Contains(dataType & " 0 11", System.IO.File.ReadAllText(part.FullName))
        End Using
    End Sub

    ' A change-to text that holds its own placeholder (%7%) is put in the log line once, as typed.
    <Fact>
    Public Sub LogsAChangeToTextThatHoldsItsPlaceholder()
        OpenPart()
        Using f As Form = ShowForm()
            Dim types As ComboBox = Find(Of ComboBox)(f, "CommandTypesCombo")
            types.SelectedIndex = types.Items.IndexOf("Auto Plane")
            Dim data As ComboBox = Find(Of ComboBox)(f, "DataTypesCombo")
            data.SelectedIndex = data.Items.IndexOf("ID")
            Find(Of TextBox)(f, "Text1").Text = "0"
            Find(Of TextBox)(f, "ChangeToText").Text = "x%7%"
            Find(Of Button)(f, "Command1").PerformClick()

            Assert.EndsWith("from ""PLN1"" to ""x%7%""", Find(Of ListBox)(f, "Output").Items(0).ToString())
        End Using
    End Sub

    ' With verification on, each command is asked for first (Yes / No / Cancel box): Yes changes it, No skips it,
    ' Cancel ends the run and the commands after it stay as they were.
    <Fact>
    Public Sub AsksBeforeEachChange()
        ' A fourth command, CIR3, is added. The answers Yes, No and Cancel fall on CIR1, CIR2 and
        ' PLN1, so CIR3 must be left alone.
        Dim part As PCDLRN.PartProgram = OpenPart(Program & "COMMAND AUTO_CIRCLE" & vbLf & "ID 0 CIR3" & vbLf & "END" & vbLf)
        Using f As Form = ShowForm(), answer As New System.Windows.Forms.Timer() With {.Interval = 50}
            ' The box is a modal form; the timer ticks in its message loop and presses the next answer's button
            ' (Yes for any box after the third).
            Dim answers As New Queue(Of String)({"Yes", "No", "Cancel"})
            Dim answered As Form = Nothing
            AddHandler answer.Tick,
                Sub()
                    ' The box already answered is excluded in case it is still open at the next
                    ' tick, so one box is never answered twice.
                    Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Modal AndAlso o IsNot answered)
                    If box Is Nothing Then Return
                    answered = box
                    Dim text As String = If(answers.Count > 0, answers.Dequeue(), "Yes")
                    ' First throws when the box has no button with that text, and the test then
                    ' fails.
                    box.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
                End Sub
            answer.Start()

            Dim types As ComboBox = Find(Of ComboBox)(f, "CommandTypesCombo")
            types.SelectedIndex = types.Items.IndexOf("(All command types)")
            Dim data As ComboBox = Find(Of ComboBox)(f, "DataTypesCombo")
            data.SelectedIndex = data.Items.IndexOf("ID")
            Find(Of TextBox)(f, "Text1").Text = "0"
            Find(Of TextBox)(f, "ChangeToText").Text = "X"
            Find(Of CheckBox)(f, "VerifyCheck").Checked = True
            Find(Of Button)(f, "Command1").PerformClick()

            ' Only CIR1 became X: CIR2 was skipped, and PLN1 and CIR3 came at or after the cancel.
            Assert.Equal("X,CIR2,PLN1,CIR3", String.Join(",", part.Commands.Cast(Of PCDLRN.Command)().Select(Function(c) c.ID)))
            Dim log As ListBox = Find(Of ListBox)(f, "Output")
            Assert.StartsWith("Skipped Auto Circle CIR2", log.Items(1).ToString())
            Assert.Equal("Cancelled. The changes made so far stay.", log.Items(log.Items.Count - 1))
        End Using
    End Sub

    ' An empty type index is no number: a box says so (and is closed with OK), and no command changes.
    <Fact>
    Public Sub RefusesATypeIndexThatIsNoNumber()
        Dim part As PCDLRN.PartProgram = OpenPart()
        Using f As Form = ShowForm(), answer As New System.Windows.Forms.Timer() With {.Interval = 50}
            Dim shown As String = Nothing
            AddHandler answer.Tick,
                Sub()
                    ' Any modal form is taken as the box. Its text is read from its private
                    ' msgbox_text field by reflection before OK closes it.
                    Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Modal)
                    If box Is Nothing Then Return
                    shown = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                    box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                End Sub
            answer.Start()

            Dim types As ComboBox = Find(Of ComboBox)(f, "CommandTypesCombo")
            types.SelectedIndex = types.Items.IndexOf("(All command types)")
            Dim data As ComboBox = Find(Of ComboBox)(f, "DataTypesCombo")
            data.SelectedIndex = data.Items.IndexOf("ID")
            ' An empty type index must stop the run before any command is touched.
            Find(Of TextBox)(f, "Text1").Text = ""
            Find(Of TextBox)(f, "ChangeToText").Text = "X"
            Find(Of Button)(f, "Command1").PerformClick()

            Assert.Equal("Type Index: enter a whole number.", shown)
            ' All three IDs are as written, so the refusal changed nothing.
            Assert.Equal("CIR1,CIR2,PLN1", String.Join(",", part.Commands.Cast(Of PCDLRN.Command)().Select(Function(c) c.ID)))
        End Using
    End Sub

End Class
