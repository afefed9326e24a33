' Edits key-field configuration files in a grid. On load it fills the list of supported key fields
' for the current language, prepares the grid, help and fonts, and then either reopens the last
' used file from the Settings folder or starts a new one. The actionStatus field records whether a
' file is open, being created or absent. The New and Open commands and closing the form all call
' CloseFile first, and CloseFile uses isFileDirty to decide whether to offer saving. When the form
' closes, the main form is made visible again.
Option Compare Text
Option Explicit On
Option Strict On
Imports System.IO
Imports QdasConfigurator.modGlobalDeclarations
Imports PcdQdas_ObjectLibrary
Imports BriveLix

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmKFieldSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing until a find/replace form is assigned; the F3 handler checks this before
    ''' calling FindNext.
    ''' </summary>
    Private myFindReplaceForm As FormFindReplace = Nothing
    Private myMouseLocation As DataGridViewCellEventArgs
    Private myDialogTitle As String
    Private myCurrentFullCfgFileName As String
    ''' <summary>
    ''' Starts idle. Load moves it to FileOpened, and New moves it to FileBeingCreated only when
    ''' creation reports success.
    ''' </summary>
    Private actionStatus As ActionStatusEnum = ActionStatusEnum.IdleWithoutFileOpened

    Private isFileDirty As Boolean = False
    Private valueBeforeEdit As String = String.Empty
    Private valueAfterEdit As String = String.Empty

    ''' <summary>
    ''' The field is ReadOnly, so the list is refilled in place with Clear and Add rather than being
    ''' replaced.
    ''' </summary>
    Private ReadOnly supportedKeyFieldList As New PcdQdas_ObjectLibrary.CollectionKeyFields()
    Private myHelpUrlString As String = String.Empty

#Region "Right Click Context Menu"
    Private WithEvents dgvContextMenuStatus_ValueForAll As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents dgvContextMenuStatus_ValueForAllMarked As New System.Windows.Forms.ToolStripMenuItem

    Private WithEvents dgvContextMenuPredefined_ValueForAll As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents dgvContextMenuPredefined_ValueForAllMarked As New System.Windows.Forms.ToolStripMenuItem

    Private WithEvents dgvContextMenuWhereFrom_ValueForAll As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents dgvContextMenuWhereFrom_ValueForAllMarked As New System.Windows.Forms.ToolStripMenuItem

    Private WithEvents dgvContextMenuWhereFrom_ValueForAllEmpty As New System.Windows.Forms.ToolStripMenuItem

    Private WithEvents dgvContextMenuMandatory_ValueForAll As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents dgvContextMenuMandatory_ValueForAllMarked As New System.Windows.Forms.ToolStripMenuItem

#End Region

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeSupportedKeyFieldList()
        Dim tmpList As PcdQdas_ObjectLibrary.CollectionKeyFields = BriveLix.QdasFileService.CreateDefaultKeyFieldsList(gsLanguage)

        ' Clearing first means repeated calls leave one copy of each default key field instead of
        ' appending duplicates.
        Call supportedKeyFieldList.Clear()
        For Each tmpItem In tmpList
            Call supportedKeyFieldList.Add(tmpItem)
        Next

    End Sub

    Private Sub InitializeHelpProvider()

        myHelpUrlString = frmMain.GetHelpUrlString()

        Call Me.HelpProviderKFieldSetup.SetHelpNavigator(Me, HelpNavigator.Topic)
        Call Me.HelpProviderKFieldSetup.SetHelpNavigator(MenuStripSetupKField, HelpNavigator.Topic)
        Call Me.HelpProviderKFieldSetup.SetHelpNavigator(ToolStripSetupKField, HelpNavigator.Topic)
        Call Me.HelpProviderKFieldSetup.SetHelpNavigator(dgvKFieldList, HelpNavigator.Topic)
        Call Me.HelpProviderKFieldSetup.SetHelpNavigator(StatusStripSetupKField, HelpNavigator.Topic)

    End Sub

    Private Sub InitializeUiFont()
        ' Option Compare Text applies to this file, so this comparison ignores case and "zh-hans"
        ' also selects the font.
        If gsLanguage = "zh-HANS" Then

            Me.Font = New Global.System.Drawing.Font("Microsoft YaHei", 9.0!)
            MenuStripSetupKField.Font = New Global.System.Drawing.Font("Microsoft YaHei", 9.0!)
            ToolStripSetupKField.Font = New Global.System.Drawing.Font("Microsoft YaHei", 9.0!)
            dgvKFieldList.Font = New Global.System.Drawing.Font("Microsoft YaHei", 9.0!)
            StatusStripSetupKField.Font = New Global.System.Drawing.Font("Microsoft YaHei", 9.0!)

        End If
    End Sub

    Private Sub frmKFieldSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call InitializeIcons()
        ' Keeps the caption set by the designer before any file is loaded.
        myDialogTitle = Me.Text

        Call InitializeSupportedKeyFieldList()
        Call InitializeDataGrid()

        Call InitializeHelpProvider()
        Call InitializeUiFont()

        ' Load Last File
        If My.Settings.strLastQdasConfigFileName IsNot Nothing AndAlso My.Settings.strLastQdasConfigFileName.Length > 0 Then
            ' The stored setting is reduced with GetFileName and placed under the Settings folder
            ' of the system-visible data path. A file remembered from another folder is therefore
            ' looked for in Settings.
            Dim tmpFullPathAndName As String = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings",
                                                          PcdQdas_ObjectLibrary.FileManager.GetFileName(My.Settings.strLastQdasConfigFileName, False, ""))
            ' If that file no longer exists, a new configuration is started rather than reporting
            ' an error.
            If File.Exists(tmpFullPathAndName) Then
                myCurrentFullCfgFileName = tmpFullPathAndName
                LoadKFieldSettingFile()
            Else
                Call CreateKFieldSettingFile()
            End If
        Else
            Call CreateKFieldSettingFile()
        End If

        ' Set on both branches, so a freshly created file at startup counts as FileOpened, unlike
        ' the FileBeingCreated state used by the New command.
        actionStatus = ActionStatusEnum.FileOpened

    End Sub

    Private Sub frmKFieldSetup_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only an open or in-creation file goes through CloseFile, so closing an idle form never
        ' shows the save prompt.
        If actionStatus = ActionStatusEnum.FileOpened Or actionStatus = ActionStatusEnum.FileBeingCreated Then Call CloseFile()

    End Sub

    Private Sub frmKFieldSetup_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        frmMain.Visible = True

    End Sub


    Private Sub frmKFieldSetup_KeyUp(ByVal sender As Object, ByVal e As Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F3 And myFindReplaceForm IsNot Nothing Then
            Call myFindReplaceForm.FindNext()
        End If
    End Sub

    Private Sub menuNew_Click(sender As Object, e As EventArgs) Handles ToolButtonNew.Click, menuNew.Click

        Try

            ' The current file is closed first, which may prompt for saving. If creation then
            ' returns False, the state stays whatever CloseFile left it.
            If actionStatus = ActionStatusEnum.FileOpened Or actionStatus = ActionStatusEnum.FileBeingCreated Then Call CloseFile()

            If CreateKFieldSettingFile() Then
                actionStatus = ActionStatusEnum.FileBeingCreated
            End If


        Catch ex As Exception
            ' The error is logged and shown but not rethrown, so the form stays usable after a
            ' failed New.
            gLogManager.Print("[Exception Error] Exception is thrown in menuNew.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "menuNew_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub CloseFile()

        ' When the file is not dirty, the prompt is skipped.
        If isFileDirty Then
            If MessageBox.Show(gRM.GetString("sSaveCurrentChanges"), gRM.GetString("sSave"), MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                ' A file that was never named has no path to write to, so saving goes through
                ' SaveAs; otherwise it is written back with Save.
                If String.IsNullOrEmpty(myCurrentFullCfgFileName) Then
                    Call SaveAs()
                Else
                    Call Save()
                End If
            End If

            myCurrentFullCfgFileName = ""
            dgvKFieldList.Rows.Clear()

            actionStatus = ActionStatusEnum.IdleWithoutFileOpened

        End If

    End Sub

    Private Sub menuOpen_Click(sender As Object, e As EventArgs) Handles ToolButtonOpen.Click, menuOpen.Click

        Try

            Using o As New OpenFileDialog
            With o
                ' The dialog repeats until the chosen path exists. Cancelling ends the command;
                ' cancelling on the first pass leaves the current file untouched because CloseFile
                ' has not yet run.
                Do
                    .InitialDirectory = Path.Combine(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True), "Settings")
                    .CheckPathExists = True
                    .DefaultExt = "*.xml"
                    ' Each filter entry is a display text and a pattern separated by "|". The
                    ' configuration pattern comes first, so it is the default choice.
                    .Filter = gRM.GetString("sKFieldCfgFile") + " (*.qdascfg.xml)|*.qdascfg.xml|" + gRM.GetString("sAllFiles") + " (*.*)|*.*"

                    If .ShowDialog() = DialogResult.Cancel Then
                        Exit Sub
                    End If

                    ' The current file is closed only after the user confirms a choice, and this
                    ' happens before the existence check. A non-existent choice therefore still
                    ' triggers the close and its save prompt.
                    If actionStatus = ActionStatusEnum.FileOpened Or actionStatus = ActionStatusEnum.FileBeingCreated Then Call CloseFile()

                Loop Until File.Exists(.FileName)

                ' The path is stored before loading, so the load and any later Save use the file
                ' just chosen.
                myCurrentFullCfgFileName = .FileName

                LoadKFieldSettingFile()
                actionStatus = ActionStatusEnum.FileOpened

            End With
            End Using

        Catch ex As Exception
            ' As with New, the failure is logged and reported to the user without ending the form.
            gLogManager.Print("[Exception Error] Exception is thrown in menuOpen.Click in frmKFieldSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "menuOpen_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
