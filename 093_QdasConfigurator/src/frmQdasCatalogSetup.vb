' A dialog for choosing the catalog file (*.dfd), and optionally making it the default. The
' constructor receives the current and default paths. Load puts the current path in the text box.
' Each text change copies the trimmed text back into CurrentCatalogFileName, re-checks whether it
' differs from the default and re-validates the path. The caller reads CurrentCatalogFileName and
' DefaultCatalogFileName after the form closes; Set as Default also writes the path to user
' settings. Option Compare Text makes every "=" string comparison in this file case-insensitive.
Option Compare Text

Public Class frmQdasCatalogSetup

#Region " Public Properties "

    ''' <summary>
    ''' The caller reads these properties after the form closes; both are kept trimmed whenever the
    ''' text box sets them.
    ''' </summary>
    Public Property CurrentCatalogFileName As String = String.Empty
    Public Property DefaultCatalogFileName As String = String.Empty

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Both paths are stored before Load runs, because Load and the button-state check read them.
    ''' </summary>
    Public Sub New(currentCatalogFile As String, defaultCatalogFile As String)
        InitializeComponent()
        Me.CurrentCatalogFileName = currentCatalogFile
        Me.DefaultCatalogFileName = defaultCatalogFile
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Initializes the help text on the form.
    ''' </summary>
    Private Sub InitializeHelpProvider()
        ' The help base location comes from frmMain, with this form's topic page appended; the
        ' Topic navigator makes help open that page directly.
        Me.HelpProviderCatalogSetup.HelpNamespace = frmMain.GetHelpUrlString & "Setting_Up_the_Q-DAS_Catalog_File.htm"
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me, HelpNavigator.Topic)
    End Sub

    Private Sub InitializeUiFont()
        ' Only set font for Simplified Chinese locale, otherwise use default font.
        If gsLanguage = "zh-HANS" Then
            Me.Font = New Font("Microsoft YaHei", 9)
        End If
    End Sub

    Private Sub frmQdasCatalogSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            InitializeHelpProvider()
            InitializeUiFont()
            ' Setting Text raises TextChanged only when the value actually changes, so the two
            ' calls below make sure the button state and validation always run once on load.
            Me.txtCurrentCatalogFile.Text = Me.CurrentCatalogFileName
            Me.btnSetAsDefault.Enabled = ShouldSetAsDefaultButtonBeEnabled()
            CheckCatalogFileValidation()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in frmQdasCatalogSetup_Load of frmQdasCatalogSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CheckCatalogFileValidation()
        Dim sMessage As String = String.Empty
        ' The earlier error is cleared first, so a path that is now valid shows no error icon.
        Me.ErrorProvider.SetError(Me.txtCurrentCatalogFile, sMessage)

        ' An empty path is checked first and exits, so only one of the two messages can appear.
        If Me.txtCurrentCatalogFile.Text.Trim = String.Empty Then
            Me.ErrorProvider.SetError(Me.txtCurrentCatalogFile, gRM.GetString("CatalogFileEmpty"))
            Exit Sub
        End If

        If Not IO.File.Exists(Me.txtCurrentCatalogFile.Text.Trim) Then
            Me.ErrorProvider.SetError(Me.txtCurrentCatalogFile, gRM.GetString("CatalogFileNotExist"))
        End If
    End Sub

    Private Function ShouldSetAsDefaultButtonBeEnabled() As Boolean
        Dim bEnable As Boolean = True

        ' The current catalog file is the default catalog file.
        If Me.CurrentCatalogFileName.Trim.ToUpper = Me.DefaultCatalogFileName.Trim.ToUpper Then
            bEnable = False
        End If

        Return bEnable
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' The trimmed path becomes the result the caller reads.
            Me.CurrentCatalogFileName = Me.txtCurrentCatalogFile.Text.Trim
            Me.Close()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnOK.Click event of frmQdasCatalogSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "btnOK_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnBrowseCatalogLocation_Click(sender As Object, e As EventArgs) Handles btnBrowseCatalogLocation.Click
        Dim OpenFileDialog1 As New OpenFileDialog

        With OpenFileDialog1
            ' Set default folder location.
            Dim sCurrentPath As String = PcdQdas_ObjectLibrary.FileManager.GetPath(Me.txtCurrentCatalogFile.Text.Trim)

            ' The dialog falls back to the "Catalogs" folder under the system data path when the
            ' current path gives no existing folder.
            If sCurrentPath = String.Empty Or Not IO.Directory.Exists(sCurrentPath) Then
                .InitialDirectory = IO.Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(False), "Catalogs")
            Else
                .InitialDirectory = sCurrentPath
            End If

            .Filter = gRM.GetString("sQdasCatalogFile") & "(*.dfd)|*.dfd"
            ' The current file name is preselected in the dialog.
            .FileName = PcdQdas_ObjectLibrary.FileManager.GetFileName(Me.txtCurrentCatalogFile.Text.Trim, False, "")
        End With

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Assigning the text raises TextChanged, which re-validates the path and updates the
            ' Set as Default button.
            Me.txtCurrentCatalogFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnSetAsDefault_Click(sender As Object, e As EventArgs) Handles btnSetAsDefault.Click
        Dim sMessage As String

        sMessage = gRM.GetString("SetCatalogFileAsDefault")

        If MessageBox.Show(sMessage, gRM.GetString("CatalogFile"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Me.DefaultCatalogFileName = Me.txtCurrentCatalogFile.Text.Trim
            ' The value is stored in user settings, so it can be read back through
            ' My.Settings.DefaultCatalogFile.
            My.Settings.DefaultCatalogFile = Me.DefaultCatalogFileName            ' Save the default catalog file path to user setting.
            ' The current path is now the default, which matches what
            ' ShouldSetAsDefaultButtonBeEnabled would return.
            Me.btnSetAsDefault.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This runs on every edit, including browse results, so the property, the button and the error
    ''' icon stay in step with the text.
    ''' </summary>
    Private Sub txtCurrentCatalogFile_TextChanged(sender As Object, e As EventArgs) Handles txtCurrentCatalogFile.TextChanged
        Me.CurrentCatalogFileName = Me.txtCurrentCatalogFile.Text.Trim
        Me.btnSetAsDefault.Enabled = ShouldSetAsDefaultButtonBeEnabled()
        CheckCatalogFileValidation()
    End Sub
#End Region
End Class
