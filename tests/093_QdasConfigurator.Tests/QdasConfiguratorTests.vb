Imports System.Reflection
Imports System.Xml.Linq
Imports QdasConfigurator

''' <summary>
''' Runs frmMain in this process against the host stand-in (PCDLRN, part.prg holds a statistics command naming the
''' Default K-field settings and DefaultCatalog, and one dimension), with the data folders under a temporary PUBLIC.
''' </summary>
Public Class QdasConfiguratorTests

    Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "QdasConfiguratorTests", Guid.NewGuid().ToString("N"))

    Shared Sub New()
        ' The host stand-in opens PCDLRN_PARTPROGRAM, the user32 stand-in knows the host's window, the shell32
        ' stand-in puts the data folders under PUBLIC, the settings stand-in reads PCDMIS_SETTINGS_DIR.
        Directory.CreateDirectory(Path.Combine(Root, "Public", "ProgramData", "Garrolor"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "part.prg"), Path.Combine(Root, "part.prg"))
        System.Environment.SetEnvironmentVariable("PCDLRN_PARTPROGRAM", Path.Combine(Root, "part.prg"))
        System.Environment.SetEnvironmentVariable("USER32_WINDOWS", "CytaVikIncPC-DMISWndClass")
        System.Environment.SetEnvironmentVariable("PUBLIC", Path.Combine(Root, "Public"))
        System.Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", Path.Combine(Root, "Settings"))
        ' The host's language file (common application data\Garrolor\Language.dat) names the culture.
        File.WriteAllText(Path.Combine(Root, "Public", "ProgramData", "Garrolor", "Language.dat"), "en")
    End Sub

    ''' <summary>
    ''' Plays the operator on this thread's message loop: hands every open dialog to the test's handler, closes
    ''' message boxes (keeping their text) and records the errors of the window procedures; after a minute it closes
    ''' every form so that a test cannot hang.
    ''' </summary>
    Private Class TestOperator
        Implements IDisposable
        Public ReadOnly Messages As New List(Of String)
        Public ReadOnly Errors As New List(Of String)
        Private ReadOnly timer As New Timer With {.Interval = 100}
        Private ReadOnly deadline As Date = Date.Now.AddMinutes(1)
        Private ReadOnly handler As Func(Of Form, Boolean)

        Public Sub New(Optional handler As Func(Of Form, Boolean) = Nothing)
            Me.handler = handler
            AddHandler timer.Tick, AddressOf Tick
            AddHandler Application.ThreadException, AddressOf OnThreadException
            timer.Start()
        End Sub

        Private Sub OnThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
            Errors.Add(e.Exception.ToString())
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If f.Visible AndAlso handler IsNot Nothing AndAlso handler(f) Then Continue For
                If f.GetType().Name = "MessageBoxForm" OrElse Date.Now > deadline Then
                    Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    Messages.Add(f.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(f))))
                    f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
            RemoveHandler Application.ThreadException, AddressOf OnThreadException
        End Sub
    End Class

    ''' <summary>A control of a form by name (the designer's Friend WithEvents members).</summary>
    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Member(form As Object, name As String) As Object
        Return form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form)
    End Function

    Private Shared Sub Click(form As Object, menu As String)
        CType(Member(form, menu), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>Closes the main form as the operator does, after leaving no unsaved changes, so it ends its log.</summary>
    Private Shared Sub Finish(form As frmMain)
        If form.IsDisposed Then Return
        form.SetFileDirty(False)
        form.Close()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' A fresh main form: the program's default instance (its dialogs reach frmMain through it), the one before closed.
    ''' </summary>
    Private Shared Function NewMainForm() As frmMain
        Dim forms As Object = GetType(frmMain).Assembly.GetType("QdasConfigurator.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim main As PropertyInfo = forms.GetType().GetProperty("frmMain")
        Dim before As FieldInfo = forms.GetType().GetField("m_frmMain")
        If before.GetValue(forms) IsNot Nothing Then Finish(CType(before.GetValue(forms), frmMain))
        main.SetValue(forms, Nothing)
        Return CType(main.GetValue(forms), frmMain)
    End Function

    Private Shared ReadOnly Property HiddenFolder As String
        Get
            Return PcdQdas_ObjectLibrary.FileManager.GetSystemHiddenDataPath()
        End Get
    End Property

    <Fact>
    Public Sub NewDataFileFromTheActiveRoutine()
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuNew")

                ' The host exported the routine's statistics, the engine made the data file, the grid shows it.
                Dim dataFile As String = Path.Combine(HiddenFolder, "Default.QdasData.xml")
                Assert.True(File.Exists(dataFile), String.Join(vbLf, op.Messages))
                Assert.Contains("DimensionID=""LOC1""", File.ReadAllText(Path.Combine(HiddenFolder, "OfflineStatistic.xml")))
                Dim grid As DataGridView = Find(Of DataGridView)(form, "dgvCharacteristicsData")
                Assert.Equal({"LOC1.X"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("PcdId").Value)))
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SavedEditsOfAnOpenedDataFileReachTheFile()
        Dim settings As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings")
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Dim stat As String = Path.Combine(Root, "stat.xml")
                Dim part As PCDLRN.PartProgram = New PCDLRN.Application().ActivePartProgram
                part.ExportStatsFile(stat, False)
                Dim dataFile As String = Path.Combine(Root, "part.QdasData.xml")
                BriveLix.QdasExportService.CreateQdasDataFile(Path.Combine(settings, "Default.qdascfg.xml"),
                    Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(False), "Catalogs", "DefaultCatalog.dfd"),
                    Path.Combine(settings, "Settings.xml"), Path.Combine(Path.GetDirectoryName(settings), "PredefinedValues"), "en-US", stat, dataFile)

                ' Opened as the program's command line opens it, edited in the part grid, saved from the menu.
                Assert.True(CBool(form.GetType().GetMethod("OpenQdasDataFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {dataFile})))
                Dim partGrid As DataGridView = Find(Of DataGridView)(form, "dgvPartData")
                Dim row As DataGridViewRow = partGrid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "K1002")
                row.Cells(1).Value = "BRACKET-B"
                Click(form, "menuSave")

                Assert.Equal("BRACKET-B", PcdQdas_ObjectLibrary.classQdasData.XmlDeserializeQdasData(dataFile).PartData.K1002)
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceSetupWritesTheChosenFileNameRule()
        Dim settingsFile As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings", "Settings.XML")
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                If f.Name <> "frmInterfaceSetup" Then Return False
                Find(Of ComboBox)(f, "ComboBoxFileName1").SelectedIndex = 3
                Find(Of ComboBox)(f, "ComboBoxFileName2").SelectedIndex = 0
                Find(Of ComboBox)(f, "ComboBoxSeparator").SelectedIndex = 5
                Find(Of Button)(f, "ButtonOK").PerformClick()
                Return True
            End Function
        Using op As New TestOperator(answer)
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuSetupInterfaceOptions")

                Dim written As XElement = XElement.Load(settingsFile)
                Assert.Equal({"RevisionNumber", "Empty", "TwoUnderlines"},
                             {written.Element("FileNameSegment1").Value, written.Element("FileNameSegment2").Value, written.Element("FileNameSeparator").Value})
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

    ' At start the host's settings decide whether a password is asked; the operator cancels the password dialog,
    ' which ends the program.
    <Theory>
    <InlineData("{}", True, False)>
    <InlineData("{ ""Q-DASNeedPasswordForQDASConfigurator"": ""TRUE"" }", False, True)>
    Public Sub StartFollowsThePasswordSetting(systemSettings As String, started As Boolean, asked As Boolean)
        Directory.CreateDirectory(Path.Combine(Root, "Settings"))
        File.WriteAllText(Path.Combine(Root, "Settings", "SystemSettings.json"), systemSettings)
        Dim passwordAsked As Boolean = False
        Dim mainFormShown As Boolean = False
        Dim shownAt As Date = Date.MaxValue
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                If f.Name = "frmMain" Then
                    ' Closed once it has stood shown for a moment, as an operator would.
                    mainFormShown = True
                    If shownAt = Date.MaxValue Then shownAt = Date.Now
                    If Date.Now > shownAt.AddSeconds(1) Then
                        CType(f, frmMain).SetFileDirty(False)
                        f.Close()
                    End If
                ElseIf f.Name = "FormPassword" Then
                    passwordAsked = True
                    Find(Of Button)(f, "btnExit").PerformClick()
                Else
                    Return False
                End If
                Return True
            End Function
        Try
            Using op As New TestOperator(answer)
                ' The program's own start: the checks, then (if passed) its main form, which the operator closes.
                Dim form As frmMain = NewMainForm()
                GetType(frmMain).Assembly.GetType("QdasConfigurator.Startup").GetMethod("Main").Invoke(Nothing, Nothing)
                Assert.Equal(started, mainFormShown)
                Assert.Equal(asked, passwordAsked)
            End Using
        Finally
            File.Delete(Path.Combine(Root, "Settings", "SystemSettings.json"))
        End Try
    End Sub

End Class
