' Sets up a grid of key-field rows on the setup form and moves data between that grid and a
' key-field collection. InitializeDataGrid runs once to fix column order, headers, colours,
' dropdown lists, context menus and the catalog tooltip. FillUpDataGrid appends one row per key
' field and then calls SetSpecialSettings. SaveDataGridToFile commits any open edit, flags active
' rows that have no where-from value, and stops if an error is found; otherwise it serializes the
' rows to the current configuration file and clears the dirty flag. Option Compare Text makes the
' string comparisons in this file ignore case.
Option Compare Text

Imports PcdQdas_ObjectLibrary

Partial Public Class frmKFieldSetup
    Inherits System.Windows.Forms.Form

#Region "  Subroutine initial data grid, icons and read config from file "

    ''' <summary>
    ''' Gives each column its place, header, colour, alignment and edit rules, fills both dropdown
    ''' lists and attaches the context menus. Any value later placed in the where-from or catalog
    ''' columns has to match one of the items added here, because a combo cell raises DataError when
    ''' it shows a value that is not in its Items.
    ''' </summary>
    Private Sub InitializeDataGrid()

        ' DisplayIndex sets the visible order no matter what order the columns were declared in.
        With dgvKFieldList
            .Columns("colKey").DisplayIndex = 0
            .Columns("colFieldType").DisplayIndex = 1
            .Columns("colMaxLength").DisplayIndex = 2
            .Columns("colFieldName").DisplayIndex = 3
            .Columns("colCustomFieldName").DisplayIndex = 4
            .Columns("colStatus").DisplayIndex = 5
            .Columns("colMandatory").DisplayIndex = 6
            .Columns("colPredefinedValue").DisplayIndex = 7
            .Columns("colCatalog").DisplayIndex = 8
            .Columns("colWhereFrom").DisplayIndex = 9

            'Setting Column Header Text
            .Columns("colKey").HeaderText = gRM.GetString("sColKey")
            .Columns("colFieldType").HeaderText = gRM.GetString("sColFieldType")
            .Columns("colMaxLength").HeaderText = gRM.GetString("sColMaxLength")
            .Columns("colFieldName").HeaderText = gRM.GetString("sColFieldName")
            .Columns("colCustomFieldName").HeaderText = gRM.GetString("sColCustomFieldName")
            .Columns("colStatus").HeaderText = gRM.GetString("sColStatus")
            .Columns("colMandatory").HeaderText = gRM.GetString("sColMandatory")
            .Columns("colPredefinedValue").HeaderText = gRM.GetString("sColPredefinedValue")
            .Columns("colCatalog").HeaderText = gRM.GetString("sColCatalog")
            .Columns("colWhereFrom").HeaderText = gRM.GetString("sColWhereFrom")

            'Setting Color format in Grid
            .Columns("colKey").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("colFieldType").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("colMaxLength").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("colFieldName").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("colCustomFieldName").DefaultCellStyle.BackColor = Color.AntiqueWhite
            .Columns("colStatus").DefaultCellStyle.BackColor = Color.AntiqueWhite
            .Columns("colMandatory").DefaultCellStyle.BackColor = Color.AntiqueWhite
            .Columns("colPredefinedValue").DefaultCellStyle.BackColor = Color.AntiqueWhite
            .Columns("colWhereFrom").DefaultCellStyle.BackColor = Color.AntiqueWhite
            .Columns("colCatalog").DefaultCellStyle.BackColor = Color.LightGray

            'Set Alignment: Cell Style Data
            .Columns("colKey").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colFieldType").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colMaxLength").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colFieldName").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("colCustomFieldName").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("colStatus").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colMandatory").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colPredefinedValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colWhereFrom").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("colCatalog").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            'Additional column setting
            'Set Alignment: Cell Style Header
            .Columns("colKey").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colFieldType").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colMaxLength").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colFieldName").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colCustomFieldName").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colStatus").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colMandatory").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colPredefinedValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colWhereFrom").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colCatalog").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            .Columns("colKey").ReadOnly = True
            .Columns("colFieldType").ReadOnly = True
            .Columns("colMaxLength").ReadOnly = True
            .Columns("colFieldName").ReadOnly = True
            .Columns("colCatalog").ReadOnly = True
            ' A frozen column stays in view during horizontal scrolling, so the key is always
            ' visible next to the value being edited.
            .Columns("colKey").Frozen = True
            ' Fill gives the custom name column whatever width the other columns leave over, but
            ' never less than 100 pixels.
            .Columns("colCustomFieldName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns("colCustomFieldName").MinimumWidth = 100

            ' Whole-row selection with multi-select lets the user mark several rows, which the
            ' ValueForAllMarked menu items below refer to.
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True

            'Fill up Dropdown collection
            With DirectCast(.Columns("colWhereFrom"), DataGridViewComboBoxColumn)
                .FlatStyle = FlatStyle.Popup
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                .Items.Clear()
                .Items.Add(String.Empty) 'Add Empty Item
                For Each whereFrom As String In [Enum].GetNames(GetType(classKeyField.EnumWhereFromValues))
                    .Items.Add(whereFrom)
                Next
            End With

            'Fill up Dropdown collection
            With DirectCast(.Columns("colCatalog"), DataGridViewComboBoxColumn)
                .FlatStyle = FlatStyle.Popup
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                .Items.Clear()
                For Each selCatalog As String In [Enum].GetNames(GetType(classQdasMainCatalog.EnumQdasCatalogNames))
                    If (selCatalog = "No_Catalog_Selected") Then
                        .Items.Add(String.Empty) 'Add Empty Item to represent no catalog selected
                    Else
                        .Items.Add(selCatalog)
                    End If
                Next
            End With

            'Add context menu
            Dim contextMenuStatus As ContextMenuStrip = New ContextMenuStrip()
            With dgvContextMenuStatus_ValueForAll
                .Text = gRM.GetString("sContextMenu_ForAll")
                .Name = "ValueForAll"
            End With
            With dgvContextMenuStatus_ValueForAllMarked
                .Text = gRM.GetString("sContextMenu_ForAllMarked")
                .Name = "ValueForAllMarked"
            End With
            With contextMenuStatus
                .Items.Add(dgvContextMenuStatus_ValueForAll)
                .Items.Add(dgvContextMenuStatus_ValueForAllMarked)
            End With
            .Columns("colStatus").ContextMenuStrip = contextMenuStatus

            Dim contextMenuMandatory As ContextMenuStrip = New ContextMenuStrip()
            With dgvContextMenuMandatory_ValueForAll
                .Text = gRM.GetString("sContextMenu_ForAll")
                .Name = "ValueForAll"
            End With
            With dgvContextMenuMandatory_ValueForAllMarked
                .Text = gRM.GetString("sContextMenu_ForAllMarked")
                .Name = "ValueForAllMarked"
            End With
            With contextMenuMandatory
                .Items.Add(dgvContextMenuMandatory_ValueForAll)
                .Items.Add(dgvContextMenuMandatory_ValueForAllMarked)
            End With
            .Columns("colMandatory").ContextMenuStrip = contextMenuMandatory

            Dim contextMenuPredefined As ContextMenuStrip = New ContextMenuStrip()
            With dgvContextMenuPredefined_ValueForAll
                .Text = gRM.GetString("sContextMenu_ForAll")
                .Name = "ValueForAll"
            End With
            With dgvContextMenuPredefined_ValueForAllMarked
                .Text = gRM.GetString("sContextMenu_ForAllMarked")
                .Name = "ValueForAllMarked"
            End With
            With contextMenuPredefined
                .Items.Add(dgvContextMenuPredefined_ValueForAll)
                .Items.Add(dgvContextMenuPredefined_ValueForAllMarked)
            End With
            .Columns("colPredefinedValue").ContextMenuStrip = contextMenuPredefined

            ' Unlike the three menus above, the where-from menu offers only the option for marked
            ' rows.
            Dim contextmenuWhereFrom As ContextMenuStrip = New ContextMenuStrip()
            With dgvContextMenuWhereFrom_ValueForAllMarked
                .Text = gRM.GetString("sContextMenu_ForAllMarked")
                .Name = "ValueForAllMarked"
            End With
            With contextmenuWhereFrom
                .Items.Add(dgvContextMenuWhereFrom_ValueForAllMarked)
            End With
            .Columns("colWhereFrom").ContextMenuStrip = contextmenuWhereFrom

            ' The tooltip is set on the cell template, so it applies to catalog cells created from
            ' it, which includes rows added later. Each line pairs a catalog key with its resource
            ' text.
            .Columns("colCatalog").CellTemplate.ToolTipText = "K4000: " + gRM.GetString("K4000") +
                vbCrLf + "K4010: " + gRM.GetString("K4010") +
                vbCrLf + "K4020: " + gRM.GetString("K4020") +
                vbCrLf + "K4030: " + gRM.GetString("K4030") +
                vbCrLf + "K4040: " + gRM.GetString("K4040") +
                vbCrLf + "K4050: " + gRM.GetString("K4050") +
                vbCrLf + "K4060: " + gRM.GetString("K4060") +
                vbCrLf + "K4070: " + gRM.GetString("K4070") +
                vbCrLf + "K4080: " + gRM.GetString("K4080") +
                vbCrLf + "K4090: " + gRM.GetString("K4090") +
                vbCrLf + "K4100: " + gRM.GetString("K4100") +
                vbCrLf + "K4120: " + gRM.GetString("K4120") +
                vbCrLf + "K4220: " + gRM.GetString("K4220") +
                vbCrLf + "K4250: " + gRM.GetString("K4250")

        End With

    End Sub

    ''' <summary>
    ''' The New menu entry reuses the toolbar button's image, so both always show the same picture.
    ''' </summary>
    Private Sub InitializeIcons()

        Me.Icon = My.Resources.PCDMIS
        Me.menuNew.Image = Me.ToolButtonNew.Image

    End Sub

#End Region

#Region "  Subroutine General use for Save, Read and Verify grid"

    'Save datagrid to file
    Private Sub SaveDataGridToFile()

        ' The order of steps matters: commit the edit, refresh the error texts, check them, and
        ' only then build and write the collection.
        Try

            Me.Cursor = Cursors.WaitCursor
            UpdateStatusMessage(gRM.GetString("sSavingKFieldSettings") + "...")

            ' This runs before VerifyDataGrid so that the value still being typed is included in
            ' both the validation and the saved output.
            dgvKFieldList.EndEdit() 'enforce change if not yet committed
            VerifyDataGrid()

            ' An error here leaves the file unwritten and the dirty flag still set. The Finally
            ' block resets the cursor as well.
            If CheckForErrorInColWhereFrom() Then
                MessageBox.Show(gRM.GetString("sOperatorMessage2"), My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' The file is written only when the grid holds at least one row.
            If dgvKFieldList.Rows.Count > 0 Then
                ' A fresh collection is built from the grid's displayed (formatted) values in
                ' current row order, so the saved file mirrors the screen rather than the list
                ' that was loaded. With zero rows nothing is written, yet the dirty flag is still
                ' cleared below.
                Dim updatedKFList As CollectionKeyFields = New CollectionKeyFields()
                For Each aRow As DataGridViewRow In dgvKFieldList.Rows

                    Dim tmpKField As New classKeyField
                    tmpKField.Key = aRow.Cells("colKey").FormattedValue.ToString
                    tmpKField.FieldType = aRow.Cells("colFieldType").FormattedValue.ToString
                    tmpKField.MaxLength = aRow.Cells("colMaxLength").FormattedValue.ToString
                    tmpKField.FieldName = aRow.Cells("colFieldName").FormattedValue.ToString
                    tmpKField.CustomFieldName = aRow.Cells("colCustomFieldName").FormattedValue.ToString
                    ' These three take FormattedValue as an Object without ToString, so converting
                    ' it is left to the property types of classKeyField.
                    tmpKField.Status = aRow.Cells("colStatus").FormattedValue
                    tmpKField.Mandatory = aRow.Cells("colMandatory").FormattedValue
                    tmpKField.PredefinedValue = aRow.Cells("colPredefinedValue").FormattedValue
                    tmpKField.Catalog = aRow.Cells("colCatalog").FormattedValue.ToString
                    tmpKField.WhereFrom = aRow.Cells("colWhereFrom").FormattedValue.ToString

                    updatedKFList.Add(tmpKField)

                Next
                ' The whole collection is serialized to myCurrentFullCfgFileName in one call.
                updatedKFList.XMLSerializeKeyFields(myCurrentFullCfgFileName)
            End If

            ' Reached only when no exception occurred, so a failed save leaves the form marked
            ' dirty.
            SetFileDirty(False)

            UpdateStatusMessage(gRM.GetString("sKFieldSettingsIsSaved"))

        Catch ex As Exception
            ' Every exception produces the same generic message, whether it came from reading the
            ' cells or from writing the file.
            MessageBox.Show(gRM.GetString("sFailedToSaveQdasCfgFile"), My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on every path, including the early Exit Sub and the exception path.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    'Read KlassFeldgliader record from Object Library and fill out the datagrid
    Private Sub FillUpDataGrid(ByVal keyList As CollectionKeyFields)

        ' Rows are appended to whatever the grid already holds, and nothing here clears it first.
        ' There is no Catch, so an exception passes to the caller once the Finally block has
        ' hidden the progress bar and blanked the status text.
        Try

            ' Processes pending window messages before the loop, so the form is repainted before
            ' the progress bar appears.
            Application.DoEvents()

            'Setting data for progress bar
            ProgressBar.Visible = True
            ' With an empty list the maximum is 0 and the loop body never runs, so no percentage
            ' is calculated.
            ProgressBar.Maximum = keyList.Count
            ProgressBar.Value = 0

            For Each aKey As classKeyField In keyList

                'Setting progress bar
                ProgressBar.Value += 1
                ' "/" divides in floating point and CInt rounds half to even. For example, with 8
                ' key fields the third row gives 3/8*100 = 37.5, which becomes 38, and the last
                ' row gives 100.
                Dim progressValue As Integer = CInt(ProgressBar.Value / ProgressBar.Maximum * 100)
                'Setting StatusStrip
                UpdateStatusMessage(gRM.GetString("sLoadingKFieldSettings") + " (" + progressValue.ToString() + "%)...")

                ' Rows.Add() returns the index of the new blank row, which is then used to fetch
                ' the row and fill it.
                Dim newRow As DataGridViewRow = dgvKFieldList.Rows(dgvKFieldList.Rows.Add())
                With newRow
                    .Cells("colKey").Value = aKey.Key
                    .Cells("colFieldType").Value = aKey.FieldType
                    .Cells("colMaxLength").Value = aKey.MaxLength
                    .Cells("colFieldName").Value = aKey.FieldName
                    .Cells("colCustomFieldName").Value = aKey.CustomFieldName
                    .Cells("colStatus").Value = aKey.Status
                    .Cells("colMandatory").Value = aKey.Mandatory
                    .Cells("colPredefinedValue").Value = aKey.PredefinedValue
                    .Cells("colCatalog").Value = aKey.Catalog
                    .Cells("colWhereFrom").Value = aKey.WhereFrom
                End With
            Next

            ' Called once, after every row exists, so it can work on the complete grid.
            SetSpecialSettings()

        Finally
            'Reset progress bar
            ProgressBar.Value = 0
            ProgressBar.Visible = False
            UpdateStatusMessage("")
        End Try

    End Sub

    'Verify data is correct
    Private Sub VerifyDataGrid()

        ' Only sets or clears the ErrorText of each where-from cell and returns nothing. Callers
        ' read the result from those texts. The column names given here differ from "colWhereFrom"
        ' only in case, which DataGridView name lookup ignores.
        Try

            For Each aRow As DataGridViewRow In dgvKFieldList.Rows
                ' The loose conversion turns a null cell value into False, and a null where-from
                ' into Nothing, which compares equal to String.Empty.
                Dim isActive As Boolean = aRow.Cells("colStatus").Value
                Dim whereFrom As String = aRow.Cells("colWherefrom").Value

                'where from should not be empty
                If (isActive And (whereFrom = String.Empty)) Then
                    aRow.Cells("colWherefrom").ErrorText = gRM.GetString("sMandatoryField")
                Else
                    aRow.Cells("colWherefrom").ErrorText = String.Empty
                End If

            Next

        Catch ex As Exception
            ' The exception is logged and the loop ends, so rows after the failing one keep their
            ' earlier error texts.
            gLogManager.Print("[Exception Error] Exception is thrown in VerifyDataGrid in frmKFieldSetup, Error Message:" + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Makes the MaxLength cell bold when its value differs from the default that
    ''' supportedKeyFieldList holds for the same key. For example, a default of "20" shown as "40"
    ''' turns bold, while "20" is left alone. This only ever sets bold and never resets it. Any
    ''' exception, including one from the lookup, silently ends the loop, so later rows are not
    ''' checked.
    ''' </summary>
    Private Sub MarkCustomValuesForMaxLength()
        Try
            'Search modified values for MaxLength  
            For Each aRow As DataGridViewRow In dgvKFieldList.Rows
                Dim defMaxLength As String = supportedKeyFieldList.Search(aRow.Cells("colKey").FormattedValue.ToString).MaxLength
                Dim cell As DataGridViewCell = aRow.Cells("colMaxLength")
                ' Using the inherited font as the base keeps the family and size from the column
                ' and grid styles, changing only the weight.
                Dim styleFont As Font = cell.InheritedStyle.Font
                If cell.FormattedValue.ToString <> defMaxLength Then
                    cell.Style.Font = New Font(styleFont, FontStyle.Bold)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
