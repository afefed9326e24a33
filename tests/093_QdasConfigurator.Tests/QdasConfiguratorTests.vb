Imports System.Reflection
Imports System.Xml.Linq
Imports QdasConfigurator

''' <summary>
''' Runs frmMain in this process against the host stand-in (PCDLRN, part.prg holds a statistics command naming the
''' Default K-field settings and DefaultCatalog, and one dimension), with the data folders under a temporary PUBLIC.
''' </summary>
Public Class QdasConfiguratorTests

    ''' <summary>
    ''' One root per load of the class, shared by every test in it; the tests that change files
    ''' under it restore them or delete them in Finally.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "QdasConfiguratorTests", Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The shared constructor runs once before the first test uses the class, so these process-wide
    ''' variables are in place before any frmMain is built.
    ''' </summary>
    Shared Sub New()
        ' The host stand-in opens PCDLRN_PARTPROGRAM, the user32 stand-in knows the host's window, the shell32
        ' stand-in puts the data folders under PUBLIC, the settings stand-in reads PCDMIS_SETTINGS_DIR.
        Directory.CreateDirectory(Path.Combine(Root, "Public", "ProgramData", "Garrolor"))
        ' File.Copy throws if the target exists; the GUID in Root means it never does on first
        ' use.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "part.prg"), Path.Combine(Root, "part.prg"))
        System.Environment.SetEnvironmentVariable("PCDLRN_PARTPROGRAM", Path.Combine(Root, "part.prg"))
        System.Environment.SetEnvironmentVariable("USER32_WINDOWS", "CytaVikIncPC-DMISWndClass")
        System.Environment.SetEnvironmentVariable("PUBLIC", Path.Combine(Root, "Public"))
        System.Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", Path.Combine(Root, "Settings"))
        ' The host's language file (common application data\Garrolor\Language.dat) names the culture.
        File.WriteAllText(Path.Combine(Root, "Public", "ProgramData", "Garrolor", "Language.dat"), "en")
        ' The program's user settings (kept per user between runs) start as at installation.
        For Each setting As Configuration.SettingsProperty In ProgramSettings.Properties
            ' Each setting gets its declared default, converted from its invariant string by the
            ' converter of its property type, so a value kept from an earlier run does not carry
            ' into these tests.
            ProgramSettings(setting.Name) = ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(CStr(setting.DefaultValue))
        Next
    End Sub

    ''' <summary>The program's My.Settings.</summary>
    Private Shared ReadOnly Property ProgramSettings As Configuration.ApplicationSettingsBase
        Get
            ' My.MySettings is reached by its full type name through reflection, and its shared
            ' Default property gives the one instance the program itself reads and writes.
            Return CType(GetType(frmMain).Assembly.GetType("QdasConfigurator.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        End Get
    End Property

    ''' <summary>
    ''' Plays the operator on this thread's message loop: hands every open dialog to the test's handler, closes
    ''' message boxes (keeping their text) and records the errors of the window procedures; after a minute it closes
    ''' every form so that a test cannot hang.
    ''' </summary>
    Private Class TestOperator
        Implements IDisposable
        ''' <summary>
        ''' Each entry is "title: text" of a form the timer closed; tests assert on these after the
        ''' fact.
        ''' </summary>
        Public ReadOnly Messages As New List(Of String)
        Public ReadOnly Errors As New List(Of String)
        ''' <summary>
        ''' A Windows Forms timer ticks on this thread's message loop, so Tick also runs while a
        ''' modal dialog opened by a menu click is pumping messages.
        ''' </summary>
        Private ReadOnly timer As New Timer With {.Interval = 100}
        ''' <summary>
        ''' The minute is counted from construction, so each test gets its own limit.
        ''' </summary>
        Private ReadOnly deadline As Date = Date.Now.AddMinutes(1)
        ''' <summary>
        ''' Optional: Nothing means no form is handed over and only message boxes, or everything
        ''' after the deadline, are closed.
        ''' </summary>
        Private ReadOnly handler As Func(Of Form, Boolean)

        Public Sub New(Optional handler As Func(Of Form, Boolean) = Nothing)
            Me.handler = handler
            AddHandler timer.Tick, AddressOf Tick
            ' ThreadException is raised for exceptions escaping window procedures on this thread;
            ' registering a handler also keeps them from being shown in a dialog that would stop
            ' the test.
            AddHandler Application.ThreadException, AddressOf OnThreadException
            timer.Start()
        End Sub

        Private Sub OnThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
            Errors.Add(e.Exception.ToString())
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs)
            ' ToList copies the open forms, so closing one inside the loop does not change the
            ' collection being enumerated.
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                ' The handler sees each visible form first; True means it took care of it and the
                ' form is left alone this tick.
                If f.Visible AndAlso handler IsNot Nothing AndAlso handler(f) Then Continue For
                ' Past the deadline every remaining form, the main form included, is closed and
                ' recorded, which lets any modal loop end.
                If f.GetType().Name = "MessageBoxForm" OrElse Date.Now > deadline Then
                    ' msgbox_text is a private field of the platform's message box form; a form
                    ' without it is recorded with an empty text after its title.
                    Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    Messages.Add(f.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(f))))
                    f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The ThreadException event is shared by the whole application, so without removing
            ' the handler later tests' errors would also land in this operator's list.
            timer.Dispose()
            RemoveHandler Application.ThreadException, AddressOf OnThreadException
        End Sub
    End Class

    ''' <summary>A control of a form by name (the designer's Friend WithEvents members).</summary>
    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' Controls.Find searches nested containers; no match makes (0) throw and a control of
        ' another type makes CType throw.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Member(form As Object, name As String) As Object
        ' Designer WithEvents members are wrapped in non-public properties; going through them is
        ' needed for ToolStrip items, which are not in any Controls collection.
        Return form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form)
    End Function

    Private Shared Sub Click(form As Object, menu As String)
        ' PerformClick runs the item's Click handlers synchronously, so anything the menu shows
        ' modally has been dealt with by the timer when this returns.
        CType(Member(form, menu), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>Closes the main form as the operator does, after leaving no unsaved changes, so it ends its log.</summary>
    Private Shared Sub Finish(form As frmMain)
        ' A form already closed and disposed, for instance by the timer after its deadline, is
        ' left alone.
        If form.IsDisposed Then Return
        form.SetFileDirty(False)
        form.Close()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' A fresh main form: the program's default instance (its dialogs reach frmMain through it), the one before closed.
    ''' </summary>
    Private Shared Function NewMainForm() As frmMain
        ' My.MyProject.Forms is non-public and shared; its frmMain property builds a new default
        ' instance on read when none exists, and setting it to Nothing disposes the current one.
        Dim forms As Object = GetType(frmMain).Assembly.GetType("QdasConfigurator.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim main As PropertyInfo = forms.GetType().GetProperty("frmMain")
        ' The backing field is read directly, because reading the property would itself create an
        ' instance.
        Dim before As FieldInfo = forms.GetType().GetField("m_frmMain")
        ' The earlier instance is finished first, so its own closing logic runs before it is
        ' dropped.
        If before.GetValue(forms) IsNot Nothing Then Finish(CType(before.GetValue(forms), frmMain))
        main.SetValue(forms, Nothing)
        ' The field is now Nothing, so this read builds the fresh default instance the program's
        ' dialogs will reach.
        Return CType(main.GetValue(forms), frmMain)
    End Function

    Private Shared ReadOnly Property HiddenFolder As String
        Get
            ' Read on every use, so it follows the folders that the environment set in the shared
            ' constructor selects.
            Return PcdQdas_ObjectLibrary.FileManager.GetSystemHiddenDataPath()
        End Get
    End Property

    <Fact>
    Public Sub NewDataFileFromTheActiveRoutine()
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                ' menuNew runs synchronously: the export, the data file and the grid are complete
                ' when PerformClick returns.
                Click(form, "menuNew")

                ' The host exported the routine's statistics, the engine made the data file, the grid shows it.
                Dim dataFile As String = Path.Combine(HiddenFolder, "Default.QdasData.xml")
                ' The collected message texts are the failure message, so a box the program raised
                ' explains a missing file.
                Assert.True(File.Exists(dataFile), String.Join(vbLf, op.Messages))
                Assert.Contains("DimensionID=""LOC1""", File.ReadAllText(Path.Combine(HiddenFolder, "OfflineStatistic.xml")))
                Dim grid As DataGridView = Find(Of DataGridView)(form, "dgvCharacteristicsData")
                ' Exactly one row, and it is LOC1.X: the single dimension of part.prg with its X
                ' axis; a sequence comparison also fails on any extra row.
                Assert.Equal({"LOC1.X"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("PcdId").Value)))
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

    ' File|Open shows the file dialog for data files; the operator cancels it.
    <Fact>
    Public Sub FileOpenShowsTheDialogForDataFiles()
        Dim dialog As String = Nothing
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                ' The main form and message boxes are passed on so boxes are still closed and
                ' recorded; any other form is taken to be the file dialog.
                If f.Name = "frmMain" OrElse f.GetType().Name = "MessageBoxForm" Then Return False
                dialog = f.Text
                f.Close()
                Return True
            End Function
        Using op As New TestOperator(answer)
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuOpen")

                Assert.NotNull(dialog)
                Assert.Empty(op.Errors)
                ' No message box appeared, so the dialog was the only window the menu produced.
                Assert.Empty(op.Messages)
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
                ' The routine's statistics are exported to stat.xml, which is the input the engine
                ' turns into a data file below.
                part.ExportStatsFile(stat, False)
                Dim dataFile As String = Path.Combine(Root, "part.QdasData.xml")
                ' Arguments in order: K-field configuration, catalog, settings file, the
                ' PredefinedValues folder beside Settings, culture, statistics file, data file to
                ' create.
                BriveLix.QdasExportService.CreateQdasDataFile(Path.Combine(settings, "Default.qdascfg.xml"),
                    Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(False), "Catalogs", "DefaultCatalog.dfd"),
                    Path.Combine(settings, "Settings.xml"), Path.Combine(Path.GetDirectoryName(settings), "PredefinedValues"), "en-US", stat, dataFile)

                ' Opened as the program's command line opens it, edited in the part grid, saved from the menu.
                Assert.True(CBool(form.GetType().GetMethod("OpenQdasDataFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {dataFile})))
                Dim partGrid As DataGridView = Find(Of DataGridView)(form, "dgvPartData")
                ' In the part grid column 0 holds the K-field key and column 1 its value; First
                ' throws if K1002 has no row.
                Dim row As DataGridViewRow = partGrid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "K1002")
                row.Cells(1).Value = "BRACKET-B"
                Click(form, "menuSave")

                ' Reading the file back from disk shows the menu's save wrote the edit, not only
                ' the grid.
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
                ' Indexes follow each combo's item order; traced through the assertion below, 3 is
                ' RevisionNumber, 0 is Empty and 5 is TwoUnderlines.
                Find(Of ComboBox)(f, "ComboBoxFileName1").SelectedIndex = 3
                Find(Of ComboBox)(f, "ComboBoxFileName2").SelectedIndex = 0
                Find(Of ComboBox)(f, "ComboBoxSeparator").SelectedIndex = 5
                ' OK is pressed inside the handler, which then returns True so the timer does not
                ' also close the dialog.
                Find(Of Button)(f, "ButtonOK").PerformClick()
                Return True
            End Function
        Using op As New TestOperator(answer)
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuSetupInterfaceOptions")

                ' The dialog is modal, so by the time the menu click returns OK has already
                ' written Settings.XML.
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
        ' "{}" lacks the key, so the program starts without a password; the key set to "TRUE"
        ' makes it ask first.
        File.WriteAllText(Path.Combine(Root, "Settings", "SystemSettings.json"), systemSettings)
        Dim passwordAsked As Boolean = False
        Dim mainFormShown As Boolean = False
        ' Date.MaxValue marks the main form as not yet seen; it is replaced before the comparison,
        ' so AddSeconds never runs on MaxValue, which would overflow.
        Dim shownAt As Date = Date.MaxValue
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                If f.Name = "frmMain" Then
                    ' Closed once it has stood shown for a moment, as an operator would.
                    mainFormShown = True
                    If shownAt = Date.MaxValue Then shownAt = Date.Now
                    ' Until a second has passed the handler still returns True, so the form stays
                    ' open and the timer does not close it either.
                    If Date.Now > shownAt.AddSeconds(1) Then
                        CType(f, frmMain).SetFileDirty(False)
                        f.Close()
                    End If
                ElseIf f.Name = "FormPassword" Then
                    passwordAsked = True
                    ' btnExit is pressed on the first tick the password form shows, so the main
                    ' form never appears in that case.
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
                ' Main is invoked synchronously; the asserts run only after it returns, when the
                ' operator has closed the main form or left the password dialog.
                GetType(frmMain).Assembly.GetType("QdasConfigurator.Startup").GetMethod("Main").Invoke(Nothing, Nothing)
                Assert.Equal(started, mainFormShown)
                Assert.Equal(asked, passwordAsked)
            End Using
        Finally
            ' Deleted in Finally, so a password setting cannot reach the start of a later test.
            File.Delete(Path.Combine(Root, "Settings", "SystemSettings.json"))
        End Try
    End Sub

    ''' <summary>
    ''' Opens a data file made by the engine from the given routine's statistics, as the program's command line
    ''' opens one (named after the routine, so that an update finds them matching).
    ''' </summary>
    Private Shared Function OpenDataFileOf(form As frmMain, part As PCDLRN.PartProgram) As String
        Dim settings As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings")
        ' ChangeExtension keeps the routine's name: Root/update.prg gives Root/update.stat.xml
        ' here and Root/update.QdasData.xml below.
        Dim stat As String = Path.ChangeExtension(part.FullName, ".stat.xml")
        part.ExportStatsFile(stat, False)
        Dim dataFile As String = Path.ChangeExtension(part.FullName, ".QdasData.xml")
        BriveLix.QdasExportService.CreateQdasDataFile(Path.Combine(settings, "Default.qdascfg.xml"),
            Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(False), "Catalogs", "DefaultCatalog.dfd"),
            Path.Combine(settings, "Settings.xml"), Path.Combine(Path.GetDirectoryName(settings), "PredefinedValues"), "en-US", stat, dataFile)
        ' Same private opener as the command line path; the test fails here if the file cannot be
        ' opened.
        Assert.True(CBool(form.GetType().GetMethod("OpenQdasDataFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {dataFile})))
        Return dataFile
    End Function

    ''' <summary>A routine of its own (a copy of part.prg): the host's active one until it is closed.</summary>
    Private Shared Function OpenRoutineCopy(name As String) As PCDLRN.PartProgram
        Dim file As String = Path.Combine(Root, name & ".prg")
        ' Overwriting lets a second use of the same name in this Root start again from part.prg.
        IO.File.Copy(Path.Combine(Root, "part.prg"), file, True)
        Return New PCDLRN.Application().PartPrograms.Open(file, "")
    End Function

    <Fact>
    Public Sub UpdateTakesTheRoutinesNewAndChangedCharacteristics()
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Dim part As PCDLRN.PartProgram = OpenRoutineCopy("update")
            Try
                form.Show()
                Dim dataFile As String = OpenDataFileOf(form, part)

                ' The routine changes: LOC1's nominal moves, LOC2 is added.
                part.Commands.Item("LOC1").PutText("10.5", PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0)
                ' The new location dimension on CIR1's Y axis, nominal 20, tolerance plus 0.1
                ' minus 0.1, is the characteristic the update must add as LOC2.Y.
                Dim added As PCDLRN.Command = part.Commands.Add(PCDLRN.OBTYPE.DIMENSION_Y_LOCATION, True)
                added.PutText("LOC2", PCDLRN.ENUM_FIELD_TYPES.ID, 0)
                added.PutText("CIR1", PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0)
                added.PutText("Y", PCDLRN.ENUM_FIELD_TYPES.AXIS, 0)
                added.PutText("20", PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0)
                added.PutText("0.1", PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0)
                added.PutText("-0.1", PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0)

                ' File|Update: check the routine, take every change, save.
                Click(form, "menuUpdate")
                ' Single throws unless exactly one FormUpdate is open; it was shown without
                ' blocking, since the click has returned.
                Dim update As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "FormUpdate")
                ' The check must run before the update, which takes the changes it found.
                Find(Of Button)(update, "btnCheckUpdate").PerformClick()
                Find(Of Button)(update, "btnUpdate").PerformClick()
                update.Close()
                Click(form, "menuSave")

                Dim saved = PcdQdas_ObjectLibrary.classQdasData.XmlDeserializeQdasData(dataFile).CharacteristicsData.Cast(Of PcdQdas_ObjectLibrary.classCharacteristicData)()
                ' Characteristics with CmdCounter 0 are left out, keeping those tied to routine
                ' commands; sorting makes the comparison independent of file order.
                Assert.Equal({"LOC1.X", "LOC2.Y"}, saved.Where(Function(c) c.CmdCounter <> 0).Select(Function(c) c.PcdId).OrderBy(Function(id) id))
                ' Compared to six decimal places, so the text-to-double round trip of 10.5 does
                ' not fail the test.
                Assert.Equal(10.5, CDbl(saved.Single(Function(c) c.PcdId = "LOC1.X").Nominal), 6)
                Assert.Empty(op.Errors)
                Assert.Empty(op.Messages)
            Finally
                Finish(form)
                ' The routine copy is closed after the form, so the host's active routine no
                ' longer points at it.
                part.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub KFieldSetupSavesAChangedField()
        Dim cfgFile As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings", "Default.qdascfg.xml")
        ' The configuration is shared by every test; its text is kept here and written back in
        ' Finally.
        Dim before As String = File.ReadAllText(cfgFile)
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuSetupKFieldConfiguration")
                ' The K-field setup was shown without blocking, so it is still open and found here
                ' after the click returns.
                Dim setup As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "frmKFieldSetup")
                Dim grid As DataGridView = Find(Of DataGridView)(setup, "dgvKFieldList")
                Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("colKey").Value) = "K1001")
                row.Cells("colCustomFieldName").Value = "Serial"
                Click(setup, "menuSave")
                setup.Close()

                Assert.Equal("Serial", PcdQdas_ObjectLibrary.CollectionKeyFields.XmlDeserializeKeyFields(cfgFile).Search("K1001").CustomFieldName)
                ' Saving and closing the setup window must leave the main form open.
                Assert.True(form.Visible)
                Assert.Empty(op.Errors)
                Assert.Empty(op.Messages)
            Finally
                Finish(form)
                File.WriteAllText(cfgFile, before)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CatalogSetupTakesTheChosenCatalogIntoTheOpenDataFile()
        Dim catalogs As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(False), "Catalogs")
        Dim catalogFile As String = Path.Combine(catalogs, "Workshop.dfd")
        ' The default catalog file with one more operator.
        File.WriteAllText(catalogFile, File.ReadAllText(Path.Combine(catalogs, "DefaultCatalog.dfd")).Replace("K4090/0 Operator Catalog", "K4090/0 Operator Catalog" & vbLf & "K4092/9 P009" & vbLf & "K4093/9 Operator Nine"))
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                If f.Name = "frmQdasCatalogSetup" Then
                    ' The catalog path is typed into the box and OK pressed; the handler returns
                    ' True so the timer does not close the dialog.
                    Find(Of TextBox)(f, "txtCurrentCatalogFile").Text = catalogFile
                    Find(Of Button)(f, "btnOK").PerformClick()
                ElseIf f.GetType().Name = "MessageBoxForm" AndAlso f.AcceptButton IsNot Nothing Then
                    ' Save the open data file with the new catalog: Yes.
                    CType(f.AcceptButton, Button).PerformClick()
                Else
                    Return False
                End If
                Return True
            End Function
        ' Both catalog settings are kept so Finally can restore them; choosing a catalog changes
        ' them.
        Dim catalogSettings As String() = {CStr(ProgramSettings("DefaultCatalogFile")), CStr(ProgramSettings("CurrentCatalogFile"))}
        Using op As New TestOperator(answer)
            Dim form As frmMain = NewMainForm()
            Dim part As PCDLRN.PartProgram = OpenRoutineCopy("catalog")
            Try
                form.Show()
                Dim dataFile As String = OpenDataFileOf(form, part)
                Click(form, "menuSetupQDASCatalog")

                ' The chosen catalog is converted into a Workshop folder beside Workshop.dfd, one
                ' file per catalog key, and the added operator appears there as Kxxx3.
                Assert.Contains("<Kxxx3>Operator Nine</Kxxx3>", File.ReadAllText(Path.Combine(catalogs, "Workshop", "K4090.QdasCatalog.xml")))
                Dim saved As PcdQdas_ObjectLibrary.classCatalogFile = PcdQdas_ObjectLibrary.classQdasData.XmlDeserializeQdasData(dataFile).CatalogFile
                ' The open data file now records the folder and name of the chosen catalog.
                Assert.Equal({catalogs, "Workshop.dfd"}, {saved.CatalogFilePath, saved.CatalogFileName})
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
                part.Close()
                ' The catalog chosen here is the default for this test only.
                ProgramSettings("DefaultCatalogFile") = catalogSettings(0)
                ProgramSettings("CurrentCatalogFile") = catalogSettings(1)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StudySettingsSaveTheChangedLimits()
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                If f.Name <> "frmStudySettings" Then Return False
                ' Choosing Type2 fills the grid with that study's K-fields; row 0 is taken to be
                ' K2205.
                Find(Of ListBox)(f, "lstStudyName").SelectedItem = "Type2"
                ' K2205 (number of parts): default 10, minimum 5, maximum 25.
                Dim grid As DataGridView = Find(Of DataGridView)(f, "DataGridViewStudySetting")
                grid.Rows(0).Cells("colDef").Value = "10"
                grid.Rows(0).Cells("colMin").Value = "5"
                grid.Rows(0).Cells("colMax").Value = "25"
                Find(Of Button)(f, "btnOK").PerformClick()
                Return True
            End Function
        Using op As New TestOperator(answer)
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuSetupKeySettingsForStudies")

                Dim k2205 As XElement = XElement.Load(Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings", "Type2.StudySettings.xml")).Element("K2205")
                ' Fix is not edited, so false is its value as saved with the changed limits.
                Assert.Equal({"10", "5", "25", "false"}, {k2205.Element("Def").Value, k2205.Element("Min").Value, k2205.Element("Max").Value, k2205.Element("Fix").Value})
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PredefinedValueIsSaved()
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                If f.Name <> "frmDefinedFieldContents" Then Return False
                Dim keys As ListBox = Find(Of ListBox)(f, "listKeys")
                ' Entries of the key list begin with their K-field number, so the first starting
                ' with K1010 is selected and its predefined values fill the grid.
                keys.SelectedIndex = keys.Items.Cast(Of String)().ToList().FindIndex(Function(k) k.StartsWith("K1010"))
                Find(Of DataGridView)(f, "dgvPredefinedValues").Rows(0).Cells("colDescription").Value = "No documentation"
                Find(Of Button)(f, "btnOK").PerformClick()
                Return True
            End Function
        Using op As New TestOperator(answer)
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuSetupPredefinedValues")

                ' The values are saved per key and culture, here into K1010.en-US.xml under
                ' PredefinedValues.
                Assert.Contains("<Description>No documentation</Description>", File.ReadAllText(Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "PredefinedValues", "K1010.en-US.xml")))
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceAllChangesTheValueInTheGrid()
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Dim part As PCDLRN.PartProgram = OpenRoutineCopy("replace")
            Try
                form.Show()
                Dim dataFile As String = OpenDataFileOf(form, part)

                ' Edit|Replace in the characteristics: the description LOC1.X becomes Bore X (the host's IDs stay).
                Click(form, "menuQuickReplace")
                Dim replace As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "FormFindReplace")
                ' Find and replace texts are typed straight into the combos' edit parts.
                Find(Of ComboBox)(replace, "cboFindWhat").Text = "LOC1.X"
                Find(Of ComboBox)(replace, "cboReplaceWith").Text = "Bore X"
                Find(Of Button)(replace, "btnReplaceAll").PerformClick()
                replace.Close()
                Click(form, "menuSave")

                ' Single asserts that only one characteristic is tied to a routine command, the
                ' one of LOC1.
                Dim saved As PcdQdas_ObjectLibrary.classCharacteristicData = PcdQdas_ObjectLibrary.classQdasData.XmlDeserializeQdasData(dataFile).CharacteristicsData.Cast(Of PcdQdas_ObjectLibrary.classCharacteristicData)().Single(Function(c) c.CmdCounter <> 0)
                ' The description K2002 changed while PcdId keeps LOC1.X, so the host's IDs are
                ' not touched by the replace.
                Assert.Equal({"LOC1.X", "Bore X"}, {saved.PcdId, saved.K2002})
                ' The message box was closed and recorded by the timer; it reports 2 replacements,
                ' though only K2002 is checked here.
                Assert.Contains(op.Messages, Function(m) m.EndsWith("2 item(s) replaced."))
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
                part.Close()
            End Try
        End Using
    End Sub

    ' A K-field file of only two fields (kept as it is when the operator declines the update to the full list).
    <Fact>
    Public Sub KFieldSetupSavesAFileOfTwoFields()
        Dim settings As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings")
        Dim cfgFile As String = Path.Combine(settings, "Two.qdascfg.xml")
        ' The setting naming the last configuration file is kept so Finally can restore it.
        Dim lastCfgFile As String = CStr(ProgramSettings("strLastQdasConfigFileName"))
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Dim all As PcdQdas_ObjectLibrary.CollectionKeyFields = PcdQdas_ObjectLibrary.CollectionKeyFields.XmlDeserializeKeyFields(Path.Combine(settings, "Default.qdascfg.xml"))
                Dim two As New PcdQdas_ObjectLibrary.CollectionKeyFields()
                two.Add(all.Search("K1001"))
                two.Add(all.Search("K1002"))
                ' A file holding only K1001 and K1002, copied from the default configuration.
                two.XMLSerializeKeyFields(cfgFile)
                ' The setup window opens the file named by this setting, so it loads
                ' Two.qdascfg.xml.
                ProgramSettings("strLastQdasConfigFileName") = "Two.qdascfg.xml"

                Click(form, "menuSetupKFieldConfiguration")
                Dim setup As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "frmKFieldSetup")
                Dim grid As DataGridView = Find(Of DataGridView)(setup, "dgvKFieldList")
                grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("colKey").Value) = "K1001").Cells("colCustomFieldName").Value = "Serial"
                Click(setup, "menuSave")
                setup.Close()

                ' Saving kept the file's own two-field list and wrote the new name into it.
                Assert.Equal("Serial", PcdQdas_ObjectLibrary.CollectionKeyFields.XmlDeserializeKeyFields(cfgFile).Search("K1001").CustomFieldName)
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
                ProgramSettings("strLastQdasConfigFileName") = lastCfgFile
                File.Delete(cfgFile)
            End Try
        End Using
    End Sub

    ''' <summary>Types a value into a grid cell as the operator does (begin edit, type, leave the cell).</summary>
    Private Shared Sub TypeInto(grid As DataGridView, cell As DataGridViewCell, text As String)
        ' Making the cell current and editing through the editing control runs the grid's edit and
        ' validation events, which setting Value directly does not.
        grid.CurrentCell = cell
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    <Fact>
    Public Sub ValidPartDataEditKeepsTheErrorOfAnotherCell()
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Dim part As PCDLRN.PartProgram = OpenRoutineCopy("errors")
            Try
                form.Show()
                OpenDataFileOf(form, part)
                Dim partGrid As DataGridView = Find(Of DataGridView)(form, "dgvPartData")
                ' Finds a row by its key in column 0 and returns the value cell in column 1; First
                ' throws if the key has no row.
                Dim valueOf As Func(Of String, DataGridViewCell) = Function(key) partGrid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = key).Cells(1)

                ' K1003 holds at most 20 characters: one error. A valid K1100 does not take it away.
                TypeInto(partGrid, valueOf("K1003"), New String("7"c, 21))
                TypeInto(partGrid, valueOf("K1100"), "Hall 2")

                Assert.NotEqual("", valueOf("K1003").ErrorText)
                ' The status bar counter still shows exactly 1 error after the valid K1100 edit.
                Assert.Equal("1", CType(Member(form, "StatusErrorCounter"), ToolStripItem).Text)
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
                part.Close()
            End Try
        End Using
    End Sub

    ' Only the keys that are on get a row of the part grid: K1001 (from the trace, on) has one, K1008 (from the trace, off) none.
    <Fact>
    Public Sub PartGridHoldsOnlyTheKeysThatAreOn()
        Dim cfgFile As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings", "Default.qdascfg.xml")
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Dim part As PCDLRN.PartProgram = OpenRoutineCopy("keys")
            Try
                form.Show()
                OpenDataFileOf(form, part)
                ' Column 0 of each part row holds its key.
                Dim keys As List(Of String) = Find(Of DataGridView)(form, "dgvPartData").Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)).ToList()
                Dim cfg As PcdQdas_ObjectLibrary.CollectionKeyFields = PcdQdas_ObjectLibrary.CollectionKeyFields.XmlDeserializeKeyFields(cfgFile)

                Assert.Contains("K1001", keys)
                ' Every key with a row must have Status on in the configuration; Search of a key
                ' not in the configuration would return nothing to read Status from.
                Assert.Empty(keys.Where(Function(k) Not cfg.Search(k).Status))
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
                part.Close()
            End Try
        End Using
    End Sub

    ' The data file changes on disk while the replace window is open; the operator takes the new version.
    <Fact>
    Public Sub ExternallyChangedDataFileIsReloadedWithAnotherWindowOpen()
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                ' Only message boxes with an accept button are answered Yes; every other form is
                ' left to the timer.
                If f.GetType().Name <> "MessageBoxForm" OrElse f.AcceptButton Is Nothing Then Return False
                ' Reload the changed file: Yes.
                CType(f.AcceptButton, Button).PerformClick()
                Return True
            End Function
        Using op As New TestOperator(answer)
            Dim form As frmMain = NewMainForm()
            Dim part As PCDLRN.PartProgram = OpenRoutineCopy("reload")
            Try
                form.Show()
                Dim dataFile As String = OpenDataFileOf(form, part)
                ' The replace window is opened and left open, so the reload has to happen with it
                ' still on screen.
                Click(form, "menuQuickReplace")

                Threading.Thread.Sleep(1100)
                Dim changed As PcdQdas_ObjectLibrary.classQdasData = PcdQdas_ObjectLibrary.classQdasData.XmlDeserializeQdasData(dataFile)
                changed.PartData.K1002 = "BRACKET-C"
                changed.XMLSerializeQdasData(dataFile)
                ' The watcher reports the write (its filter is written in lower case, which Mono matches with case).
                Dim watcher As FileSystemWatcher = CType(Member(form, "fileWatcherQdasDataFile"), FileSystemWatcher)
                ' OnChanged is protected; invoking it raises the watcher's Changed event for the
                ' data file as if the write had been seen.
                GetType(FileSystemWatcher).GetMethod("OnChanged", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(watcher, {New FileSystemEventArgs(WatcherChangeTypes.Changed, Path.GetDirectoryName(dataFile), Path.GetFileName(dataFile))})

                Dim partGrid As DataGridView = Find(Of DataGridView)(form, "dgvPartData")
                Dim k1002 As Func(Of String) = Function() CStr(partGrid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "K1002").Cells(1).Value)
                Dim deadline As Date = Date.Now.AddSeconds(20)
                ' The reload runs through this thread's message loop, as does the Yes box;
                ' DoEvents and short sleeps give it up to 20 seconds.
                While k1002() <> "BRACKET-C" AndAlso Date.Now < deadline
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                End While

                Assert.Equal("BRACKET-C", k1002())
                ' No recorded box title begins with OnQdasDataFileChanged.
                Assert.DoesNotContain(op.Messages, Function(m) m.StartsWith("OnQdasDataFileChanged"))
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
                part.Close()
            End Try
        End Using
    End Sub

    ' Quick Replace of the K-field setup opens on the replace page and replaces in the K-field grid.
    <Fact>
    Public Sub KFieldSetupReplacesInItsGrid()
        Dim cfgFile As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings", "Default.qdascfg.xml")
        Dim before As String = File.ReadAllText(cfgFile)
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuSetupKFieldConfiguration")
                Dim setup As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "frmKFieldSetup")
                Dim grid As DataGridView = Find(Of DataGridView)(setup, "dgvKFieldList")
                grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("colKey").Value) = "K1001").Cells("colCustomFieldName").Value = "Serial"
                ' The setup window's own Quick Replace, so the replace form works on the K-field
                ' grid and not the main form's.
                Click(setup, "menuQuickReplace")
                Dim replace As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "FormFindReplace")
                Find(Of ComboBox)(replace, "cboFindWhat").Text = "Serial"
                Find(Of ComboBox)(replace, "cboReplaceWith").Text = "Serial number"
                Find(Of Button)(replace, "btnReplaceAll").PerformClick()
                replace.Close()
                Click(setup, "menuSave")
                setup.Close()

                ' Serial became Serial number in the saved configuration, which Finally writes
                ' back to its former text.
                Assert.Equal("Serial number", PcdQdas_ObjectLibrary.CollectionKeyFields.XmlDeserializeKeyFields(cfgFile).Search("K1001").CustomFieldName)
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
                File.WriteAllText(cfgFile, before)
            End Try
        End Using
    End Sub

    ' "Value for all" of the Status column's menu changes the list, so the window counts it as a change to save.
    <Fact>
    Public Sub KFieldSetupValueForAllIsAChangeToSave()
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                Click(form, "menuSetupKFieldConfiguration")
                Dim setup As frmKFieldSetup = Application.OpenForms.OfType(Of frmKFieldSetup)().Single()
                Dim grid As DataGridView = Find(Of DataGridView)(setup, "dgvKFieldList")
                ' isFileDirty is private; it is false right after the window opens, which the next
                ' assert checks.
                Dim dirty As FieldInfo = GetType(frmKFieldSetup).GetField("isFileDirty", BindingFlags.Instance Or BindingFlags.NonPublic)
                Assert.False(CBool(dirty.GetValue(setup)))
                ' The menu takes the value of the cell the mouse entered last: K1001's Status (on).
                Dim k1001 As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("colKey").Value) = "K1001")
                ' myMouseLocation is the cell the mouse entered last; setting it to K1001's Status
                ' cell stands in for moving the mouse there.
                GetType(frmKFieldSetup).GetField("myMouseLocation", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(setup, New DataGridViewCellEventArgs(grid.Columns("colStatus").Index, k1001.Index))
                Click(setup, "dgvContextMenuStatus_ValueForAll")

                ' The menu set the Status value for all rows, so the window marks its file as
                ' changed.
                Assert.True(CBool(dirty.GetValue(setup)))
                Assert.Empty(op.Errors)
                ' The dirty flag is cleared so Close ends the window without saving the change.
                setup.SetFileDirty(False)
                setup.Close()
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

    ' The host's settings ask for administrator rights or not; the platform says whether this user is one (under
    ' Mono an administrator is a member of the group root).
    <Theory>
    <InlineData("{ ""Q-DASNeedAdminRightsForQDASConfigurator"": ""TRUE"" }", True)>
    <InlineData("{ ""Q-DASNeedAdminRightsForQDASConfigurator"": ""FALSE"" }", False)>
    Public Sub AdministratorRightsSettingDecidesTheStart(systemSettings As String, adminRightsNeeded As Boolean)
        ' The platform's answer for the user running the tests, compared below with what the
        ' program shows.
        Dim isAdministrator As Boolean = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
        Directory.CreateDirectory(Path.Combine(Root, "Settings"))
        File.WriteAllText(Path.Combine(Root, "Settings", "SystemSettings.json"), systemSettings)
        Dim title As String = Nothing
        Dim answer As Func(Of Form, Boolean) =
            Function(f)
                If f.Name <> "frmMain" Then Return False
                title = f.Text
                CType(f, frmMain).SetFileDirty(False)
                f.Close()
                Return True
            End Function
        Try
            Using op As New TestOperator(answer)
                Dim form As frmMain = NewMainForm()
                GetType(frmMain).Assembly.GetType("QdasConfigurator.Startup").GetMethod("Main").Invoke(Nothing, Nothing)
                ' Only needing rights while lacking them stops the start; And on two Booleans
                ' gives the same result as AndAlso here.
                If adminRightsNeeded And Not isAdministrator Then
                    Assert.Null(title)
                    ' The one recorded box is "title: text", here title Q-DAS Configurator and
                    ' text Admin privileges required; the main form never showed.
                    Assert.Equal({"Q-DAS Configurator: Admin privileges required"}, op.Messages)
                Else
                    ' The title carries (Administrator) exactly when the user is one, whether or
                    ' not the rights were asked for.
                    Assert.Equal(isAdministrator, title.Contains("(Administrator)"))
                    Assert.Empty(op.Messages)
                End If
            End Using
        Finally
            File.Delete(Path.Combine(Root, "Settings", "SystemSettings.json"))
        End Try
    End Sub

    <Fact>
    Public Sub HelpRequestHandsTheHelpPageToTheHelpProvider()
        Using op As New TestOperator()
            Dim form As frmMain = NewMainForm()
            Try
                form.Show()
                ' F1 on the menu bar: the window gets WM_HELP, which raises HelpRequested.
                Dim menu As MenuStrip = CType(Member(form, "MenuStripMain"), MenuStrip)
                ' OnHelpRequested is protected and is invoked through reflection on the menu
                ' strip.
                GetType(Control).GetMethod("OnHelpRequested", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(menu, {New HelpEventArgs(Drawing.Point.Empty)})

                ' Offline, the help is the local help beside the program, in the folder of the UI language.
                Dim local As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "en", "helpcenter", "mergedProjects", "qdasconfigurator")
                ' The help namespace is the menu bar's page in the local help folder for language
                ' en, given as a file URL.
                Assert.Equal("file:///" & local & "/Q_DAS_Configurator_Menu_Bar.htm", CType(Member(form, "HelpProviderMain"), HelpProvider).HelpNamespace)
                Assert.Empty(op.Errors)
            Finally
                Finish(form)
            End Try
        End Using
    End Sub

End Class
