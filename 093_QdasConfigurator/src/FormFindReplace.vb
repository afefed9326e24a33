' Runs a find/replace dialog over a data grid owned by a parent form: a main window's
' characteristics or part grid, or a K-field setup form's list grid. Search and replace terms are
' kept in two history files in a hidden data folder. They are loaded into the combo boxes on Load
' and rewritten whenever a new term is used. The search, replace and highlighting work is handed
' to a FindReplaceManager that Load creates, so FindNext and the button handlers rely on Load
' having run. A toolbar switches between find and replace layouts by hiding controls, restacking
' groups and resizing the form by a relative amount.
Option Compare Text

Imports QdasConfigurator.modGlobalDeclarations

Public Class FormFindReplace

    ''' <summary>
    ''' Cast to frmMain when the grid type is QDASData and to frmKFieldSetup otherwise, so the
    ''' parent passed in must match the grid type or the casts throw.
    ''' </summary>
    Private ReadOnly myParentWindow As Form = Nothing
    Private ReadOnly myFindMode As FindReplaceModeEnum = FindReplaceModeEnum.FindMode
    Private ReadOnly myFindDataGridViewType As FindDateGirdViewTypeEnum = FindDateGirdViewTypeEnum.QDASData
    Private ReadOnly myFindItemFileName As String = String.Empty
    Private ReadOnly myReplaceItemFileName As String = String.Empty
    ''' <summary>
    ''' The term last pushed into the history. The history file is rewritten only when the current
    ''' text differs from it, so repeated F3 presses on one term skip the file write.
    ''' </summary>
    Private myLastFindItem As String = String.Empty
    Private myLastReplaceItem As String = String.Empty

    ''' <summary>
    ''' Stays Nothing until Load runs; every find and replace path calls into it without a null
    ''' check.
    ''' </summary>
    Private myFindReplaceManager As FindReplaceManager = Nothing

    ''' <summary>
    ''' Read once in Load when the manager is built, so a change after Load does not reach the
    ''' manager.
    ''' </summary>
    Public Property FocusedItemColor As Color = Color.LightGreen


    Public Sub New(ByRef parentWindow As Form, ByVal findMode As FindReplaceModeEnum, ByVal dataGridViewType As FindDateGirdViewTypeEnum)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        myParentWindow = parentWindow

        ' History file is in HiddenData folder.
        Dim strFolder = PcdQdas_ObjectLibrary.FileManager.GetSystemHiddenDataPath()
        ' StreamWriter does not create missing folders, so the folder must exist before
        ' SaveComboBoxItemToHistoryFile writes either history file.
        If (Not System.IO.Directory.Exists(strFolder)) Then System.IO.Directory.CreateDirectory(strFolder)
        myFindItemFileName = System.IO.Path.Combine(strFolder, "FindItems.history")
        myReplaceItemFileName = System.IO.Path.Combine(strFolder, "ReplaceItems.history")

        myFindMode = findMode
        myFindDataGridViewType = dataGridViewType
    End Sub

    ''' <summary>
    ''' Initialize the Look In Combo Box based on the grid view data type.
    ''' </summary>
    Private Sub InitializeLookInComboBox()
        ' Item order is a contract: index 0 means the characteristics grid and index 1 the part
        ' grid. GetActiveDataGridView and the K2001 duplicate check both read SelectedIndex this
        ' way.
        cboLookin.Items.Clear()

        If myFindDataGridViewType = FindDateGirdViewTypeEnum.QDASData Then
            Dim mainForm As frmMain = CType(myParentWindow, frmMain)
            cboLookin.Items.Add(mainForm.Group_CharacteristicsData.Text)
            cboLookin.Items.Add(mainForm.Group_PartData.Text)
        Else
            ' A single entry, so for K-field grids SelectedIndex is always 0 after Load.
            cboLookin.Items.Add("K-Field Data")
        End If
    End Sub

    ''' <summary>
    ''' Initialize the help provider setting.
    ''' </summary>
    Private Sub InitializeHelpProvider()
        HelpProviderFindReplace.HelpNamespace = frmMain.GetHelpUrlString() + "Editing_the_Q-DAS_Data_File.htm"
        HelpProviderFindReplace.SetHelpNavigator(Me, HelpNavigator.Topic)
    End Sub

    '''<summary>
    ''' Initialize the form font for simple Chinese.
    '''</summary>
    Private Sub InitializeUiFont()
        ' Under Option Compare Text this test ignores letter case.
        If gsLanguage = "zh-HANS" Then
            ToolStripFindReplace.Font = New Font("Microsoft YaHei", 9)
            grpFindWhat.Font = New Font("Microsoft YaHei", 9)
            cboFindWhat.Font = New Font("Microsoft YaHei", 9)
            grpReplaceWith.Font = New Font("Microsoft YaHei", 9)
            grpLookin.Font = New Font("Microsoft YaHei", 9)
            cboLookin.Font = New Font("Microsoft YaHei", 9)
            grpFindOptions.Font = New Font("Microsoft YaHei", 9)
            chkMatchCase.Font = New Font("Microsoft YaHei", 9)
            chkMatchWholeWord.Font = New Font("Microsoft YaHei", 9)
            chkSearchUp.Font = New Font("Microsoft YaHei", 9)
            btnFindNext.Font = New Font("Microsoft YaHei", 9)
            btnReplace.Font = New Font("Microsoft YaHei", 9)
            btnReplaceAll.Font = New Font("Microsoft YaHei", 9)
            btnClose.Font = New Font("Microsoft YaHei", 9)
        End If
    End Sub

    ''' <summary>
    ''' Initialize this Find/Replace form.
    ''' </summary>
    Private Sub FormFindReplace_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeHelpProvider()
        InitializeUiFont()
        ' History is loaded before index 0 is selected, and index 0 holds the newest term (see
        ' FillComboBoxItemsWithHistoryFile).
        FillComboBoxItemsWithHistoryFile(myFindItemFileName, cboFindWhat)
        FillComboBoxItemsWithHistoryFile(myReplaceItemFileName, cboReplaceWith)
        If cboFindWhat.Items.Count > 0 Then
            cboFindWhat.SelectedIndex = 0
            ' Recording the preselected term keeps the first FindNext on it from rewriting the
            ' history file.
            myLastFindItem = cboFindWhat.Text
        End If

        InitializeLookInComboBox()
        ' Safe only because InitializeLookInComboBox always adds at least one item.
        cboLookin.SelectedIndex = 0

        ' The find layout is always applied first and shrinks the form. Replace mode then grows it
        ' by the same amount, so the net height matches the designer size.
        UpdateWindowByQuickFind()

        If myFindMode = FindReplaceModeEnum.ReplaceMode Then
            QuickFindButton.Checked = False
            QuickReplaceButton.Checked = True
            UpdateWindowByQuickReplace()
        End If

        Me.ActiveControl = cboFindWhat

        ' Created last; an F3 press handled before this point would reach a Nothing manager.
        myFindReplaceManager = New FindReplaceManager(FocusedItemColor)
    End Sub

    Private Sub FormFindReplace_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Depends on Load having created the manager.
        myFindReplaceManager.ResetStatus()
    End Sub

    Private Sub FormFindReplace_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If (e.KeyCode = Keys.F3) Then
            ' Unlike the button handler, this call is not wrapped in Try, so exceptions from it
            ' are not logged here.
            FindNext()
        End If
    End Sub

#Region "Find/Replace Methods"

    ''' <summary>
    ''' Add a new item to ComboBox. If it already existed move it to the top.
    ''' </summary>
    Private Sub InsertNewItemToComboBox(ByVal newItem As String, ByRef cbo As ComboBox)
        ' Removing existing copies first moves a reused term to the top instead of listing it
        ' twice.
        RemoveItemOutOfComboBox(newItem, cbo)

        ' Caps the history at 20 entries. With 20 entries and a new term, index 19 (the oldest) is
        ' dropped and the new term goes in at 0, leaving 20. If the term was already present, the
        ' removal leaves 19 and nothing is dropped.
        If cbo.Items.Count >= 20 Then
            cbo.Items.RemoveAt(cbo.Items.Count - 1)
        End If
        cbo.Items.Insert(0, newItem)
        cbo.Text = newItem
    End Sub

    ''' <summary>
    ''' Removed Item from the specific ComboBox.
    ''' </summary>
    ''' <param name="removedItem">The Item need to be removed.</param>
    ''' <param name="cbo">The target ComboBox.</param>
    Private Sub RemoveItemOutOfComboBox(ByVal removedItem As String, ByRef cbo As ComboBox)
        Dim itemsCount = cbo.Items.Count
        ' The count is captured once and indices are visited from last to first.
        For i = 0 To itemsCount - 1
            Dim item = CStr(cbo.Items.Item(itemsCount - 1 - i))
            ' Under Option Compare Text this match ignores case, so "Abc" and "abc" count as the
            ' same entry.
            If item = removedItem Then
                cbo.Items.Remove(item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fill Combo Box to the list control by using the specific history file.
    ''' </summary>
    ''' <param name="fileName">The target history file.</param>
    ''' <param name="cbo">The target ComboBox.</param>
    Private Sub FillComboBoxItemsWithHistoryFile(ByVal fileName As String, ByRef cbo As ComboBox)
        ' A missing file leaves the combo box unchanged; blank lines are skipped.
        If IO.File.Exists(fileName) Then
            Dim sr As New IO.StreamReader(fileName)
            While (Not sr.EndOfStream)
                Dim line = sr.ReadLine()
                If line <> String.Empty Then
                    ' Inserting each line at the top reverses the file order. This undoes the
                    ' reversed write in SaveComboBoxItemToHistoryFile. Example: items [c,b,a] are
                    ' saved as lines a,b,c; reloading inserts a, then b above it, then c, giving
                    ' [c,b,a] again.
                    cbo.Items.Insert(0, line)
                End If
            End While
            sr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Save ComboBox item to the specific history file.
    ''' </summary>
    ''' <param name="cbo">Source ComboBox which will be saved.</param>
    ''' <param name="fileName">The file name for history.</param>
    Private Sub SaveComboBoxItemToHistoryFile(ByVal cbo As ComboBox, ByVal fileName As String)
        ' Overwrites the whole file each time.
        Dim sw As New IO.StreamWriter(fileName)
        Dim itemsCount = cbo.Items.Count
        For i = 0 To itemsCount - 1
            ' Writes from the last item to the first, so the newest term ends up as the file's
            ' last line.
            Dim item = CStr(cbo.Items.Item(itemsCount - 1 - i))
            sw.WriteLine(item)
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Execute find next functionality.
    ''' </summary>
    Public Sub FindNext()
        ' Whitespace-only input is ignored.
        If (cboFindWhat.Text.Trim() = String.Empty) Then
            Return
        End If

        ' The history stores the untrimmed text, while the search below uses the trimmed text.
        If cboFindWhat.Text <> myLastFindItem Then
            InsertNewItemToComboBox(cboFindWhat.Text, cboFindWhat)
            SaveComboBoxItemToHistoryFile(cboFindWhat, myFindItemFileName)
            myLastFindItem = cboFindWhat.Text
        End If

        Dim findDataGridView As DataGridView = GetActiveDataGridView()
        ' Options are rebuilt from the check boxes on every call, so toggling them takes effect on
        ' the next search.
        Dim isFound = myFindReplaceManager.FindNext(cboFindWhat.Text.Trim(), New FindOptions(chkMatchCase.Checked, chkMatchWholeWord.Checked, chkSearchUp.Checked), findDataGridView)
        If Not isFound Then
            MessageBox.Show(gRM.GetString("sFindReachStartPoint"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' After a failed search the grid leaves edit mode.
            findDataGridView.EndEdit()
        End If
    End Sub

    Private Sub btnFindNext_Click(sender As Object, e As EventArgs) Handles btnFindNext.Click
        Try
            FindNext()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnFindNext.Click event of FormFindReplace, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "btnFindNext_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnReplace_Click(sender As Object, e As EventArgs) Handles btnReplace.Click
        Try
            ' Only the find term is required; an empty replace term is passed as an empty string.
            If cboFindWhat.Text.Trim() = String.Empty Then
                Return
            End If

            If cboReplaceWith.Text <> myLastReplaceItem Then
                InsertNewItemToComboBox(cboReplaceWith.Text, cboReplaceWith)
                SaveComboBoxItemToHistoryFile(cboReplaceWith, myReplaceItemFileName)
                myLastReplaceItem = cboReplaceWith.Text
            End If

            myFindReplaceManager.Replace(cboFindWhat.Text.Trim(), cboReplaceWith.Text.Trim(), New FindOptions(chkMatchCase.Checked, chkMatchWholeWord.Checked, chkSearchUp.Checked), GetActiveDataGridView())
            ' The parent is marked dirty only when gValidateManualInput is set. The K2001
            ' duplicate check runs only for the characteristics grid (Look In index 0).
            If gValidateManualInput Then
                If myFindDataGridViewType = FindDateGirdViewTypeEnum.QDASData Then
                    Dim mainForm = CType(myParentWindow, frmMain)
                    mainForm.SetFileDirty(True)
                    If cboLookin.SelectedIndex = 0 Then
                        mainForm.VerifyDuplicationsForK2001()
                    End If
                Else
                    Dim kFieldSetupForm = CType(myParentWindow, frmKFieldSetup)
                    kFieldSetupForm.SetFileDirty(True)
                End If
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnReplace.Click event of FormFindReplace, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "btnReplace_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function GetActiveDataGridView() As DataGridView
        Dim findDataGridView As DataGridView
        ' Resolved on every call, so changing Look In between searches switches grids immediately.
        If myFindDataGridViewType = FindDateGirdViewTypeEnum.QDASData Then
            Dim mainForm = CType(myParentWindow, frmMain)
            If cboLookin.SelectedIndex = 0 Then
                findDataGridView = mainForm.dgvCharacteristicsData
            Else
                findDataGridView = mainForm.dgvPartData
            End If
        Else
            Dim kFieldSetupForm = CType(myParentWindow, frmKFieldSetup)
            findDataGridView = kFieldSetupForm.dgvKFieldList
        End If

        Return findDataGridView
    End Function

    Private Sub btnReplaceAll_Click(sender As Object, e As EventArgs) Handles btnReplaceAll.Click
        Try
            If cboFindWhat.Text.Trim() = String.Empty Then
                Return
            End If

            If cboReplaceWith.Text <> myLastReplaceItem Then
                InsertNewItemToComboBox(cboReplaceWith.Text, cboReplaceWith)
                SaveComboBoxItemToHistoryFile(cboReplaceWith, myReplaceItemFileName)
                myLastReplaceItem = cboReplaceWith.Text
            End If
            ' Returns the number of replacements made, which is shown in the message below.
            Dim numOfReplacement = myFindReplaceManager.ReplaceAll(cboFindWhat.Text.Trim(), cboReplaceWith.Text.Trim(), New FindOptions(chkMatchCase.Checked, chkMatchWholeWord.Checked, chkSearchUp.Checked), GetActiveDataGridView())
            If gValidateManualInput Then
                If myFindDataGridViewType = FindDateGirdViewTypeEnum.QDASData Then
                    Dim mainForm = CType(myParentWindow, frmMain)
                    mainForm.SetFileDirty(True)
                    If cboLookin.SelectedIndex = 0 Then
                        mainForm.VerifyDuplicationsForK2001()
                    End If
                Else
                    Dim kFieldSetupForm = CType(myParentWindow, frmKFieldSetup)
                    kFieldSetupForm.SetFileDirty(True)
                End If
            End If
            ' The count fills the placeholder in the localized resource string.
            MessageBox.Show(String.Format(gRM.GetString("sHowManyItemsAreReplaced"), numOfReplacement), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnReplaceAll.Click event of FormFindReplace, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "btnReplaceAll_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Closing raises FormClosed, which resets the manager.
        Me.Close()
    End Sub

#End Region

#Region "Quick Tab Toolbar"

    Private Sub QuickFindButton_Click(sender As Object, e As EventArgs) Handles QuickFindButton.Click
        Try
            ' The layout changes are relative. Without this early return, a second click would
            ' shrink the form again.
            If QuickFindButton.Checked Then
                Return
            End If
            QuickFindButton.Checked = True
            QuickReplaceButton.Checked = False
            UpdateWindowByQuickFind()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in QuickFindButton.Click event of FormFindReplace, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "QuickFindButton_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub QuickReplaceButton_Click(sender As Object, e As EventArgs) Handles QuickReplaceButton.Click
        Try
            ' The same guard as in find mode keeps the form from growing twice.
            If QuickReplaceButton.Checked Then
                Return
            End If
            QuickReplaceButton.Checked = True
            QuickFindButton.Checked = False
            UpdateWindowByQuickReplace()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in QuickReplaceButton.Click event of FormFindReplace, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "QuickReplaceButton_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub UpdateWindowByQuickFind()
        grpReplaceWith.Visible = False
        btnReplace.Visible = False
        btnReplaceAll.Visible = False

        ' The height is read after hiding, since Height stays valid for an invisible control.
        Dim grpReplaceHeight = grpReplaceWith.Height

        ' Groups stack 6 px apart, and the buttons sit 12 px below the options group.
        grpLookin.Location = New Point(grpFindWhat.Left, grpFindWhat.Bottom + 6)
        grpFindOptions.Location = New Point(grpFindWhat.Left, grpLookin.Bottom + 6)
        btnFindNext.Location = New Point(btnFindNext.Left, grpFindOptions.Bottom + 12)
        btnReplace.Location = New Point(btnReplace.Left, grpFindOptions.Bottom + 12)
        btnReplaceAll.Location = New Point(btnReplaceAll.Left, grpFindOptions.Bottom + 12)
        btnClose.Location = New Point(btnClose.Left, grpFindOptions.Bottom + 12)

        ' Removes the replace group's height plus its 6 px gap. Example: a 50 px group makes the
        ' form 56 px shorter.
        Me.Height = Me.Height - grpReplaceHeight - 6
    End Sub

    Private Sub UpdateWindowByQuickReplace()
        grpReplaceWith.Visible = True
        btnReplace.Visible = True
        btnReplaceAll.Visible = True

        Dim grpReplaceHeight = grpReplaceWith.Height

        grpLookin.Location = New Point(grpFindWhat.Left, grpReplaceWith.Bottom + 6)
        grpFindOptions.Location = New Point(grpFindWhat.Left, grpLookin.Bottom + 6)
        btnFindNext.Location = New Point(btnFindNext.Left, grpFindOptions.Bottom + 12)
        btnReplace.Location = New Point(btnReplace.Left, grpFindOptions.Bottom + 12)
        btnReplaceAll.Location = New Point(btnReplaceAll.Left, grpFindOptions.Bottom + 12)
        btnClose.Location = New Point(btnClose.Left, grpFindOptions.Bottom + 12)

        ' Adds back exactly what UpdateWindowByQuickFind removed, so switching modes back and
        ' forth keeps the height stable.
        Me.Height = Me.Height + grpReplaceHeight + 6
    End Sub

#End Region

End Class
