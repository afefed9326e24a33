' Handles the editing side of the K-field setup form. It trims each row's where-from combo list,
' tracks cell edits to mark the file dirty, and checks the max-length column against the default
' that supportedKeyFieldList returns for the row's key. The max-length column is read-only: the
' context menu's Edit item unlocks one cell and starts editing, and CellEndEdit locks it again.
' The shared fields valueBeforeEdit and valueAfterEdit are filled by CellBeginEdit and then
' CellEndEdit, so the change check depends on that order. Help topics come from Tag values set on
' mouse enter and read when help is requested. Option Compare Text makes every = and <> string
' comparison in this file case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports PcdQdas_ObjectLibrary

Partial Public Class frmKFieldSetup
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' Stops at the first row whose colWhereFrom cell has any error text and returns True; a grid
    ''' with no rows, or with no errors, returns False.
    ''' </summary>
    Private Function CheckForErrorInColWhereFrom() As Boolean
        For Each row As DataGridViewRow In dgvKFieldList.Rows
            If row.Cells("colWhereFrom").ErrorText <> "" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Each True flag removes its one matching where-from entry from this row's combo cell, unless
    ''' that entry is the value the cell shows now, so a value already chosen is never taken out of
    ''' its own list. The three UI entries are handled as one group.
    ''' </summary>
    Private Sub RemoveItemsFromComboBoxWhereFrom(ByRef row As DataGridViewRow, ByVal NotCalcPartNo As Boolean, ByVal FromPartDef As Boolean, ByVal FromMeasEnvDef As Boolean, ByVal FromMachineTable As Boolean, ByVal FromInspCharDef As Boolean, ByVal PreDefined As Boolean, ByVal FromQmp As Boolean, ByVal FromInspPlanDef As Boolean, ByVal AddDatasetDependently As Boolean)

        Dim dataGridViewComboBoxCell As DataGridViewComboBoxCell = _
            TryCast(row.Cells("colWhereFrom"), DataGridViewComboBoxCell)

        ' Read once before any removal, so every check below compares against the same displayed
        ' value, without regard to letter case.
        Dim catchedValue As String = CStr(dataGridViewComboBoxCell.FormattedValue)

        '1) Remove the special entries from out of the list which are NOT relevant
        If NotCalcPartNo And catchedValue <> classKeyField.EnumWhereFromValues.PCD_HEADER.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.PCD_HEADER.ToString)
        End If
        If FromPartDef And catchedValue <> classKeyField.EnumWhereFromValues.TRACE.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.TRACE.ToString)
        End If
        If FromMeasEnvDef And catchedValue <> classKeyField.EnumWhereFromValues.PCD_DIM.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.PCD_DIM.ToString)
        End If
        If FromMachineTable And catchedValue <> classKeyField.EnumWhereFromValues.SYST.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.SYST.ToString)
        End If
        If AddDatasetDependently And catchedValue <> classKeyField.EnumWhereFromValues.RUNTIME_XML.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.RUNTIME_XML.ToString)
        End If
        ' Example: with FromInspCharDef True and the cell showing UI_2, all three UI entries stay;
        ' with the cell showing TRACE, all three are removed together.
        If FromInspCharDef And _
        catchedValue <> classKeyField.EnumWhereFromValues.UI_1.ToString _
        And catchedValue <> classKeyField.EnumWhereFromValues.UI_2.ToString _
        And catchedValue <> classKeyField.EnumWhereFromValues.UI_3.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.UI_1.ToString)
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.UI_2.ToString)
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.UI_3.ToString)
        End If
        If PreDefined And catchedValue <> classKeyField.EnumWhereFromValues.QDAS_CFG.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.QDAS_CFG.ToString)
        End If
        If FromQmp And catchedValue <> classKeyField.EnumWhereFromValues.PCD_COMMENT.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.PCD_COMMENT.ToString)
        End If
        If FromInspPlanDef And catchedValue <> classKeyField.EnumWhereFromValues.RENVATEC.ToString Then
            dataGridViewComboBoxCell.Items.Remove(classKeyField.EnumWhereFromValues.RENVATEC.ToString)
        End If

    End Sub

#End Region

#Region "Events"

#Region "DataGridView dgvKFieldList"

    Private Sub dgvKFieldList_CellBeginEdit(ByVal sender As Object, _
                                            ByVal e As DataGridViewCellCancelEventArgs) _
    Handles dgvKFieldList.CellBeginEdit

        ' Keeps the cell's formatted text from before the edit, so CellEndEdit can tell whether
        ' the user actually changed anything.
        valueBeforeEdit = dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString
    End Sub

    ''' <summary>
    ''' Integer.Parse either succeeds or throws, and the exception is the False path. For example,
    ''' "40" and " 40 " give True, while "4.5", "abc", "" and a value beyond the Integer range such
    ''' as "3000000000" give False.
    ''' </summary>
    Private Function IsValueInteger(ByVal value As String) As Boolean
        Dim isInteger As Boolean
        Try
            Dim MyInteger As Integer = Integer.Parse(value)
            isInteger = True
        Catch ex As Exception
            isInteger = False
        End Try
        Return isInteger
    End Function

    Private Sub dgvKFieldList_CellEndEdit(ByVal sender As Object, _
                                          ByVal e As DataGridViewCellEventArgs) _
    Handles dgvKFieldList.CellEndEdit

        ' Read after the edit has been committed, so it holds the new text to compare with
        ' valueBeforeEdit.
        valueAfterEdit = dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString

        'When a cell has been edited, reset the cell state and color---------------------
        If dgvKFieldList.Columns(e.ColumnIndex).Name = "colMaxLength" Then 'ony for "MaxLength" column
            'Reset the DataGridView cell to editable state and color after edit is done
            dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.LightGray
            ' Locks the max-length cell again after every edit, changed or not, so it can only be
            ' reopened through the Edit context menu item.
            dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly = True
        End If

        ' Because comparison ignores case, an edit that only changes letter case does not mark the
        ' file dirty and skips the max-length checks.
        If valueAfterEdit <> valueBeforeEdit Then
            SetFileDirty(True) 'file has been modified --> set File status to dirty

            'When "MaxLength" column has been edited, check the value stored.
            '-It can be an integer value which is allowed to be greater than the default value OR
            '-It can be the "default value" itself OR
            '-It can be hyphens "---" (disabled case) OR
            '-The value is discarded and the initial value is restored.
            '-The font is bold if the value is written to file AND the data is different to the default taken from list
            If dgvKFieldList.Columns(e.ColumnIndex).Name = "colMaxLength" Then 'ony for "MaxLength" column

                'retrieve the keyname within current row for a later database query:
                Dim keyName As String = dgvKFieldList.Rows(e.RowIndex).Cells("colKey").FormattedValue.ToString
                'doing a database query with keyname to retrieve the supported value for MaximumLength:
                Dim maximumLength As String = supportedKeyFieldList.Search(keyName).MaxLength

                'retrieve the original font of this cell in this rown:
                Dim originalFontCurrentCell As Font = dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).InheritedStyle.Font

                ' Example with a default of "32": a cleared cell gets "32" back, "---" is kept as
                ' typed, "40" is kept because it parses as an integer, and "abc" is replaced by
                ' the text from before the edit.
                If valueAfterEdit = "" Then 'the user has deleted the cell entry. This is sticking to the original value.
                    ' Writing Value here does not raise CellEndEdit again; the font step below
                    ' then sees "32" equal to the default.
                    dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = maximumLength
                    dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.Font = _
                        New Font(originalFontCurrentCell, FontStyle.Regular)
                ElseIf valueAfterEdit = "---" Then 'the user has coded hyphens. This is sticking to the hyphens.
                    'nothing to do here
                ElseIf Not IsValueInteger(valueAfterEdit) Then 'the user has not entered an Integer value
                    ' Restores the earlier text, which may itself differ from the default, so the
                    ' font is still decided below from the final value.
                    dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = valueBeforeEdit
                End If

                'Display the cell content bold (user defined value) or normal (written to file is the default value). 
                If dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString = maximumLength Then
                    dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.Font = _
                            New Font(originalFontCurrentCell, FontStyle.Regular)
                Else
                    ' Example: default "32" and final text "40" give bold; if the user later
                    ' resets the cell to "32", it turns regular again.
                    dgvKFieldList.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.Font = _
                            New Font(originalFontCurrentCell, FontStyle.Bold)
                End If
            End If

        End If

    End Sub

#End Region

#Region "ContextMenuStrip: ContextMenuStripKFieldSetup"

    'Setup of the contextmenustrip: ContextMenuStripKFieldSetup
    Private Sub ContextMenuStripKFieldSetup_Opening(ByVal sender As System.Object, _
                                                    ByVal e As System.ComponentModel.CancelEventArgs) _
                                                    Handles ContextMenuStripKFieldSetup.Opening
        'Only on colMaxLength column available is this context menu:
        If dgvKFieldList.Columns(myMouseLocation.ColumnIndex).Name <> "colMaxLength" Then
            ' The menu only opens over the max-length column, judged by the column held in
            ' myMouseLocation rather than by the current cell.
            e.Cancel = True
        End If
    End Sub

    'ContextMenuStripItem EditToolStripMenuItem
    'Usage: To edit the text of the single cell under the current mouse position
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles EditToolStripMenuItem.Click
        'Set the DataGridView cell to editable state and color
        Dim SingleCell As DataGridViewCell = _
            dgvKFieldList.Rows(myMouseLocation.RowIndex).Cells(myMouseLocation.ColumnIndex)
        ' Unlocks only this one cell; CellEndEdit sets ReadOnly back and restores the grey
        ' background when the edit ends.
        SingleCell.ReadOnly = False
        SingleCell.Style.BackColor = Color.AntiqueWhite
        ' BeginEdit works on CurrentCell, so the cell under the mouse has to become current first.
        dgvKFieldList.CurrentCell = SingleCell   ' Set focus on the current cell
        ' Starting the edit raises CellBeginEdit, which records valueBeforeEdit for the later
        ' comparison.
        dgvKFieldList.BeginEdit(True) ' The edit mode: all content is selected
    End Sub

    ''' <summary>
    ''' Does the same supportedKeyFieldList lookup that CellEndEdit does inline, keyed by the row's
    ''' colKey text.
    ''' </summary>
    Private Function GetDefaultMaxLength(ByVal keyName As String) As String

        'doing a database query with keyname to retrieve the supported value for MaximumLength maximumLength:
        Dim maximumLength As String = supportedKeyFieldList.Search(keyName).MaxLength

        Return maximumLength
    End Function

    'ContextMenuStripItem ResetForAllMarkedToolStripMenuItem
    'Usage: To reset all cell values to default value in "MaxLength" column, if value is different to the default.
    Private Sub ResetForAllMarkedToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                         ByVal e As System.EventArgs) _
                                                         Handles ResetForAllMarkedToolStripMenuItem.Click

        ' Goes only over whole selected rows; if only single cells are selected, SelectedRows is
        ' empty and nothing changes.
        For Each row As DataGridViewRow In dgvKFieldList.SelectedRows

            'doing a database query with keyname to retrieve the supported value for MaximumLength:
            Dim maximumLength As String = GetDefaultMaxLength( _
                row.Cells("colKey").FormattedValue.ToString)

            'quit processing this row and go on with next row, if the values from cell and from database query are the same
            If row.Cells("colMaxLength").FormattedValue.ToString = maximumLength Then
                ' A row that already holds its default is skipped, so it neither marks the file
                ' dirty nor changes its font.
                Continue For
            Else
                'retrieve the current cell and then...
                Dim cell As DataGridViewCell = row.Cells("colMaxLength")

                'the cell value
                cell.Value = maximumLength
                ' Set once for each row that actually changed, so a reset where every row was
                ' already at its default leaves the file status alone.
                SetFileDirty(True) 'file has been modified --> set File status to dirty

                'retrieve the original font of this cell in this row:
                Dim originalFontCurrentCell As Font = cell.InheritedStyle.Font

                'reset the font to the original one
                cell.Style.Font = New Font(originalFontCurrentCell, FontStyle.Regular)
            End If
        Next

    End Sub

#End Region

#Region "ToolStrip: ToolStripSetupKField"

    'No HelpLabel.Text on ToolStrip directly, do it in the MouseEnter event:
    Private Sub ToolStripSetupKField_MouseEnter(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) _
    Handles ToolStripSetupKField.MouseEnter
        ' Taking focus here lets the HelpRequested handler find the tool strip as the control the
        ' help is for.
        ToolStripSetupKField.Select() 'mouse enter also means focus
        ' The Tag names the help topic page that MainPanel_HelpRequested appends to
        ' myHelpUrlString.
        ToolStripSetupKField.Tag = "Setting_Up_K-Field_Configuration.htm"
    End Sub

#End Region

#Region "HelpProviderKFieldSetup General"

    ' When F1 is pressed (or the user clicks on Help as "What is it"): Help is offered by calling the HelpRequested Event
    ' In this Helper routine the correct variant part of the Help must be searched
    ' For this currently the control where the focus was set (by the mouse click or by Control.Focus() ) ist taken
    ' The DataGridView does not show the focus in that way
    Private Sub MainPanel_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) _
    Handles Me.HelpRequested, ToolStripSetupKField.HelpRequested, dgvKFieldList.HelpRequested, MenuStripSetupKField.HelpRequested, StatusStripSetupKField.HelpRequested

        ' Control ermitteln, welches aufgerufen wurde(als Target bei GUI Menuzeile auch korrekt)
        Dim helpControl As Control = CType(sender, Control)

        ' Anhand des definierten Wertes überprüfen
        ' abhängig von den Werten muss der String definiert werden
        If helpControl.Tag IsNot Nothing Then
            ' Builds the help address from myHelpUrlString plus the sender's Tag; a sender with no
            ' Tag leaves HelpNamespace as it was last set.
            HelpProviderKFieldSetup.HelpNamespace = myHelpUrlString + helpControl.Tag.ToString
        End If

    End Sub

    ' When the focus comes, the mouse has entered that control.
    ' In GUI lines one can define manually a Tag.Value which can be interpreted in this routine.
    Private Sub dgvKFieldList_MouseEnter(sender As Object, e As EventArgs) _
 Handles dgvKFieldList.MouseEnter
        ' Selecting the grid on mouse enter makes it the focused control for F1 help, because the
        ' grid does not show focus in the usual way.
        dgvKFieldList.Select() 'mouse enter also means focus
        ' Gives the grid its own help topic, which takes effect the next time help is requested
        ' from the grid.
        dgvKFieldList.Tag = "Supported_K-Fields.htm"
    End Sub

#End Region

#End Region

#Region "Designer"

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container holds the context menu, the image list and the binding source,
        ' so disposing it releases all of them together.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in both cases, whether or not the managed components were released.
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKFieldSetup))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStripSetupKField = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.dgvKFieldList = New System.Windows.Forms.DataGridView()
        Me.colKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFieldType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMaxLength = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFieldName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCustomFieldName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatus = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colMandatory = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPredefinedValue = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colCatalog = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colWhereFrom = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ContextMenuStripKFieldSetup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorContextMenu1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResetForAllMarkedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSetupKField = New System.Windows.Forms.ToolStrip()
        Me.ToolButtonNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonSave = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.QuickFindReplaceButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.QuickFindButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickReplaceButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripSetupKField = New System.Windows.Forms.MenuStrip()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFindReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuQuickFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuQuickReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.HelpProviderKFieldSetup = New System.Windows.Forms.HelpProvider()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStripSetupKField.SuspendLayout()
        CType(Me.dgvKFieldList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripKFieldSetup.SuspendLayout()
        Me.ToolStripSetupKField.SuspendLayout()
        Me.MenuStripSetupKField.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStripSetupKField)
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ToolStripContainer1.BottomToolStripPanel, CType(resources.GetObject("ToolStripContainer1.BottomToolStripPanel.ShowHelp"), Boolean))
        '
        'ToolStripContainer1.ContentPanel
        '
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.dgvKFieldList)
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ToolStripContainer1.ContentPanel, CType(resources.GetObject("ToolStripContainer1.ContentPanel.ShowHelp"), Boolean))
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ToolStripContainer1.LeftToolStripPanel, CType(resources.GetObject("ToolStripContainer1.LeftToolStripPanel.ShowHelp"), Boolean))
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ToolStripContainer1.RightToolStripPanel, CType(resources.GetObject("ToolStripContainer1.RightToolStripPanel.ShowHelp"), Boolean))
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ToolStripContainer1, CType(resources.GetObject("ToolStripContainer1.ShowHelp"), Boolean))
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStripSetupKField)
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ToolStripContainer1.TopToolStripPanel, CType(resources.GetObject("ToolStripContainer1.TopToolStripPanel.ShowHelp"), Boolean))
        '
        'StatusStripSetupKField
        '
        resources.ApplyResources(Me.StatusStripSetupKField, "StatusStripSetupKField")
        Me.StatusStripSetupKField.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage, Me.ProgressBar})
        Me.StatusStripSetupKField.Name = "StatusStripSetupKField"
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.StatusStripSetupKField, CType(resources.GetObject("StatusStripSetupKField.ShowHelp"), Boolean))
        '
        'StatusMessage
        '
        Me.StatusMessage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusMessage.Name = "StatusMessage"
        resources.ApplyResources(Me.StatusMessage, "StatusMessage")
        Me.StatusMessage.Spring = True
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ProgressBar"
        resources.ApplyResources(Me.ProgressBar, "ProgressBar")
        '
        'dgvKFieldList
        '
        Me.dgvKFieldList.AllowUserToAddRows = False
        Me.dgvKFieldList.AllowUserToDeleteRows = False
        Me.dgvKFieldList.AllowUserToOrderColumns = True
        Me.dgvKFieldList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvKFieldList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvKFieldList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvKFieldList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colKey, Me.colFieldType, Me.colMaxLength, Me.colFieldName, Me.colCustomFieldName, Me.colStatus, Me.colMandatory, Me.colPredefinedValue, Me.colCatalog, Me.colWhereFrom})
        Me.dgvKFieldList.ContextMenuStrip = Me.ContextMenuStripKFieldSetup
        resources.ApplyResources(Me.dgvKFieldList, "dgvKFieldList")
        Me.dgvKFieldList.Name = "dgvKFieldList"
        Me.dgvKFieldList.RowHeadersVisible = False
        Me.dgvKFieldList.RowTemplate.Height = 23
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.dgvKFieldList, CType(resources.GetObject("dgvKFieldList.ShowHelp"), Boolean))
        '
        'colKey
        '
        resources.ApplyResources(Me.colKey, "colKey")
        Me.colKey.Name = "colKey"
        Me.colKey.ReadOnly = True
        '
        'colFieldType
        '
        resources.ApplyResources(Me.colFieldType, "colFieldType")
        Me.colFieldType.Name = "colFieldType"
        Me.colFieldType.ReadOnly = True
        '
        'colMaxLength
        '
        resources.ApplyResources(Me.colMaxLength, "colMaxLength")
        Me.colMaxLength.Name = "colMaxLength"
        Me.colMaxLength.ReadOnly = True
        '
        'colFieldName
        '
        resources.ApplyResources(Me.colFieldName, "colFieldName")
        Me.colFieldName.Name = "colFieldName"
        Me.colFieldName.ReadOnly = True
        '
        'colCustomFieldName
        '
        resources.ApplyResources(Me.colCustomFieldName, "colCustomFieldName")
        Me.colCustomFieldName.Name = "colCustomFieldName"
        '
        'colStatus
        '
        resources.ApplyResources(Me.colStatus, "colStatus")
        Me.colStatus.Name = "colStatus"
        '
        'colMandatory
        '
        resources.ApplyResources(Me.colMandatory, "colMandatory")
        Me.colMandatory.Name = "colMandatory"
        Me.colMandatory.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colPredefinedValue
        '
        resources.ApplyResources(Me.colPredefinedValue, "colPredefinedValue")
        Me.colPredefinedValue.Name = "colPredefinedValue"
        Me.colPredefinedValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colCatalog
        '
        resources.ApplyResources(Me.colCatalog, "colCatalog")
        Me.colCatalog.Items.AddRange(New Object() {"", "K4000", "K4010", "K4020", "K4030", "K4040", "K4050", "K4060", "K4070", "K4080", "K4090", "K4100", "K4120", "K4220", "K4240", "K4250"})
        Me.colCatalog.Name = "colCatalog"
        Me.colCatalog.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colCatalog.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colWhereFrom
        '
        resources.ApplyResources(Me.colWhereFrom, "colWhereFrom")
        Me.colWhereFrom.Name = "colWhereFrom"
        '
        'ContextMenuStripKFieldSetup
        '
        Me.ContextMenuStripKFieldSetup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.ToolStripSeparatorContextMenu1, Me.ResetForAllMarkedToolStripMenuItem})
        Me.ContextMenuStripKFieldSetup.Name = "ContextMenuStripKFieldSetup"
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ContextMenuStripKFieldSetup, CType(resources.GetObject("ContextMenuStripKFieldSetup.ShowHelp"), Boolean))
        resources.ApplyResources(Me.ContextMenuStripKFieldSetup, "ContextMenuStripKFieldSetup")
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        '
        'ToolStripSeparatorContextMenu1
        '
        Me.ToolStripSeparatorContextMenu1.Name = "ToolStripSeparatorContextMenu1"
        resources.ApplyResources(Me.ToolStripSeparatorContextMenu1, "ToolStripSeparatorContextMenu1")
        '
        'ResetForAllMarkedToolStripMenuItem
        '
        Me.ResetForAllMarkedToolStripMenuItem.Name = "ResetForAllMarkedToolStripMenuItem"
        resources.ApplyResources(Me.ResetForAllMarkedToolStripMenuItem, "ResetForAllMarkedToolStripMenuItem")
        '
        'ToolStripSetupKField
        '
        resources.ApplyResources(Me.ToolStripSetupKField, "ToolStripSetupKField")
        Me.ToolStripSetupKField.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolButtonNew, Me.ToolButtonOpen, Me.ToolButtonSave, Me.toolStripSeparator, Me.QuickFindReplaceButton, Me.ToolStripSeparator2, Me.ToolStripSeparator3})
        Me.ToolStripSetupKField.Name = "ToolStripSetupKField"
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.ToolStripSetupKField, CType(resources.GetObject("ToolStripSetupKField.ShowHelp"), Boolean))
        Me.ToolStripSetupKField.Stretch = True
        '
        'ToolButtonNew
        '
        Me.ToolButtonNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolButtonNew, "ToolButtonNew")
        Me.ToolButtonNew.Name = "ToolButtonNew"
        '
        'ToolButtonOpen
        '
        Me.ToolButtonOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolButtonOpen, "ToolButtonOpen")
        Me.ToolButtonOpen.Name = "ToolButtonOpen"
        '
        'ToolButtonSave
        '
        Me.ToolButtonSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolButtonSave, "ToolButtonSave")
        Me.ToolButtonSave.Name = "ToolButtonSave"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        resources.ApplyResources(Me.toolStripSeparator, "toolStripSeparator")
        '
        'QuickFindReplaceButton
        '
        Me.QuickFindReplaceButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.QuickFindReplaceButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickFindButton, Me.QuickReplaceButton})
        resources.ApplyResources(Me.QuickFindReplaceButton, "QuickFindReplaceButton")
        Me.QuickFindReplaceButton.Name = "QuickFindReplaceButton"
        '
        'QuickFindButton
        '
        resources.ApplyResources(Me.QuickFindButton, "QuickFindButton")
        Me.QuickFindButton.Name = "QuickFindButton"
        '
        'QuickReplaceButton
        '
        resources.ApplyResources(Me.QuickReplaceButton, "QuickReplaceButton")
        Me.QuickReplaceButton.Name = "QuickReplaceButton"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'MenuStripSetupKField
        '
        resources.ApplyResources(Me.MenuStripSetupKField, "MenuStripSetupKField")
        Me.MenuStripSetupKField.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuEdit})
        Me.MenuStripSetupKField.Name = "MenuStripSetupKField"
        Me.HelpProviderKFieldSetup.SetShowHelp(Me.MenuStripSetupKField, CType(resources.GetObject("MenuStripSetupKField.ShowHelp"), Boolean))
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuNew, Me.menuOpen, Me.toolStripSeparator1, Me.menuSave, Me.menuSaveAs, Me.ToolStripMenuItem1, Me.menuExit})
        Me.menuFile.Name = "menuFile"
        resources.ApplyResources(Me.menuFile, "menuFile")
        '
        'menuNew
        '
        Me.menuNew.Name = "menuNew"
        resources.ApplyResources(Me.menuNew, "menuNew")
        '
        'menuOpen
        '
        resources.ApplyResources(Me.menuOpen, "menuOpen")
        Me.menuOpen.Name = "menuOpen"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        resources.ApplyResources(Me.toolStripSeparator1, "toolStripSeparator1")
        '
        'menuSave
        '
        resources.ApplyResources(Me.menuSave, "menuSave")
        Me.menuSave.Name = "menuSave"
        '
        'menuSaveAs
        '
        Me.menuSaveAs.Name = "menuSaveAs"
        resources.ApplyResources(Me.menuSaveAs, "menuSaveAs")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'menuExit
        '
        resources.ApplyResources(Me.menuExit, "menuExit")
        Me.menuExit.Name = "menuExit"
        '
        'menuEdit
        '
        Me.menuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFindReplace})
        Me.menuEdit.Name = "menuEdit"
        resources.ApplyResources(Me.menuEdit, "menuEdit")
        '
        'menuFindReplace
        '
        Me.menuFindReplace.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuQuickFind, Me.menuQuickReplace})
        resources.ApplyResources(Me.menuFindReplace, "menuFindReplace")
        Me.menuFindReplace.Name = "menuFindReplace"
        '
        'menuQuickFind
        '
        resources.ApplyResources(Me.menuQuickFind, "menuQuickFind")
        Me.menuQuickFind.Name = "menuQuickFind"
        '
        'menuQuickReplace
        '
        resources.ApplyResources(Me.menuQuickReplace, "menuQuickReplace")
        Me.menuQuickReplace.Name = "menuQuickReplace"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "hypervw.ICO")
        Me.ImageList1.Images.SetKeyName(12, "RUSSIA.ICO")
        '
        'BindingSource1
        '
        Me.BindingSource1.DataSource = GetType(Global.PcdQdas_ObjectLibrary.classKeyField)
        '
        'frmKFieldSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.MenuStripSetupKField)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStripSetupKField
        Me.Name = "frmKFieldSetup"
        Me.HelpProviderKFieldSetup.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStripSetupKField.ResumeLayout(False)
        Me.StatusStripSetupKField.PerformLayout()
        CType(Me.dgvKFieldList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripKFieldSetup.ResumeLayout(False)
        Me.ToolStripSetupKField.ResumeLayout(False)
        Me.ToolStripSetupKField.PerformLayout()
        Me.MenuStripSetupKField.ResumeLayout(False)
        Me.MenuStripSetupKField.PerformLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
