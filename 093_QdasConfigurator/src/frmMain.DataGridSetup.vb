' Builds the two editing grids from the key field configuration. dgvCharacteristicsData starts
' with nine fixed columns and then gains columns for enabled keys outside K1000–K1999, while
' dgvPartData gains one row per enabled key inside that range. SetupDataGrid reloads gMyKeyList,
' resets the error counter, lays out the fixed columns, prepares the sub-catalog grid and then
' walks the key list from index 3 onward. Drop-down items come from predefined-value and catalog
' files on disk, and the key's origin decides whether a value cell is locked. Option Compare Text
' makes every string comparison in this file ignore case.
Option Compare Text
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Qdas-Data
    ''' </summary>

    ''' <summary>
    ''' Setup DG with QDAS Measured Data
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetupDataGrid()
        ' load all measured fields from the key field configuration file

        gMyKeyList.Clear()
        ' Clear empties the old list object, then the reference is replaced by the list
        ' deserialized from the Settings folder under the system-visible data path, using the last
        ' chosen configuration file name. Every later step in this method reads keys from this
        ' freshly loaded list.
        gMyKeyList = PcdQdas_ObjectLibrary.CollectionKeyFields.XmlDeserializeKeyFields(PcdQdas_ObjectLibrary.FileManager.GetSystemVisibleDataPath(True) & "\Settings\" & My.Settings.strLastQdasConfigFileName)


        ' The error counter is zeroed and shown before the grid is rebuilt, so counts from an
        ' earlier layout do not carry over.
        ResetErrorCount()
        UpdateErrorCounterOnStatusbar()


        'Configure Setup Grid
        With dgvCharacteristicsData
            ' Rows come only from code, never from the user. Auto-sizing is off for rows and
            ' columns, so the fixed widths set below are the ones shown, and users may still drag
            ' column widths.
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = True
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

            ' Full-row selection with multi-select lets several characteristics be picked at once;
            ' clicks select whole rows rather than single cells.
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
            'Define columns
            .Columns.Clear()
            ' The fixed columns are added in a set order. The back-colour loop further down
            ' depends on the first seven of them sitting at indexes 0 to 6.
            Dim colCounter As New DataGridViewTextBoxColumn
            With colCounter
                .Name = "CmdCounter"
                .HeaderText = "#"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = True
                .Width = 48
                dgvCharacteristicsData.Columns.Add(colCounter)
            End With

            Dim colUid As New DataGridViewTextBoxColumn
            With colUid
                .Name = "UID"
                .HeaderText = "UID"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = True
                .Width = 80
                dgvCharacteristicsData.Columns.Add(colUid)
            End With

            ' Unlike the other fixed columns, this one is added to the grid before its sort mode,
            ' width and read-only flag are set.
            Dim colTypePicture As New DataGridViewImageColumn
            With colTypePicture
                .Name = "CmdTypePicture"
                ' Every row's type cell is an ImageCell (it carries the sort number). The column's
                ' template makes it, since under Mono Cells(...) = cell inserts a cell instead of
                ' replacing one.
                .CellTemplate = New ImageCell
                .HeaderText = gRM.GetString("sType")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvCharacteristicsData.Columns.Add(colTypePicture)
                .SortMode = DataGridViewColumnSortMode.Automatic
                .Width = 56
                .ReadOnly = True
            End With

            Dim colPcdId As New DataGridViewTextBoxColumn
            With colPcdId
                .Name = "PcdId"
                .HeaderText = gRM.GetString("sPcdId")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ReadOnly = True
                .Width = 160
                dgvCharacteristicsData.Columns.Add(colPcdId)
            End With

            Dim colNominal As New DataGridViewTextBoxColumn
            With colNominal
                .Name = "Nominal"
                .HeaderText = gRM.GetString("sNominal")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .ReadOnly = True
                .Visible = True
                .Width = 80
                dgvCharacteristicsData.Columns.Add(colNominal)
            End With

            Dim colUpperTol As New DataGridViewTextBoxColumn
            With colUpperTol
                .Name = "UTol"
                .HeaderText = gRM.GetString("sUpperTolerance")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .ReadOnly = True
                .Visible = True
                .Width = 80
                dgvCharacteristicsData.Columns.Add(colUpperTol)
            End With

            Dim colLowerTol As New DataGridViewTextBoxColumn
            With colLowerTol
                .Name = "LTol"
                .HeaderText = gRM.GetString("sLowerTolerance")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .ReadOnly = True
                .Visible = True
                .Width = 80
                dgvCharacteristicsData.Columns.Add(colLowerTol)
            End With


            'Set backcolor of first 7 columns
            Dim i As Integer

            ' Indexes 0 to 6 are the seven read-only columns added above (counter, UID, type,
            ' PcdId, nominal, upper and lower tolerance). Adding or removing a fixed column ahead
            ' of FileNumber means this upper bound must change too.
            For i = 0 To 6
                dgvCharacteristicsData.Columns(i).DefaultCellStyle.BackColor = myColorManager.ReadOnlyCellBackColor
            Next

            ' FileNumber is the first user-editable column. DisplayStyle Nothing draws its cells
            ' without a drop-down button until the cell is edited.
            Dim colFileNumber As New DataGridViewComboBoxColumn
            With colFileNumber
                .FlatStyle = FlatStyle.Popup
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = False
                .DefaultCellStyle.BackColor = myColorManager.DefaultCellStyleBackColor
                .SortMode = DataGridViewColumnSortMode.Automatic
                .Name = "FileNumber"
                .HeaderText = gRM.GetString("sFileNumber")


                ' The choices are ALL, NONE and the numbers 1 to 12, stored as text, so a cell
                ' value must match one of these strings exactly to appear in the list.
                .Items.Add("ALL")
                .Items.Add("NONE")
                .Items.Add("1")
                .Items.Add("2")
                .Items.Add("3")
                .Items.Add("4")
                .Items.Add("5")
                .Items.Add("6")
                .Items.Add("7")
                .Items.Add("8")
                .Items.Add("9")
                .Items.Add("10")
                .Items.Add("11")
                .Items.Add("12")
                .Width = 120
                dgvCharacteristicsData.Columns.Add(colFileNumber)
            End With

            ' OrderInFile is also editable and shares FileNumber's width, colour and automatic
            ' sorting.
            Dim colOrderInFile As New DataGridViewTextBoxColumn
            With colOrderInFile

                .Name = "OrderInFile"
                .HeaderText = gRM.GetString("sOrderInFile")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = False
                .DefaultCellStyle.BackColor = myColorManager.DefaultCellStyleBackColor
                .SortMode = DataGridViewColumnSortMode.Automatic
                .Width = 120

                dgvCharacteristicsData.Columns.Add(colOrderInFile)
            End With

            ' Freezing a DataGridView column also freezes every column to its left, so all nine
            ' fixed columns stay in view while the key columns added later scroll horizontally.
            dgvCharacteristicsData.Columns.Item("OrderInFile").Frozen = True

            UpdateStatusMessage(gRM.GetString("sSettingupDatagrid"))
            ' The loop below sets the bar to each keyIndex, so the maximum is the last index. For
            ' example, 10 keys give a maximum of 9 and values 3 to 9. With 0 or 1 keys the maximum
            ' is 0, and the loop does not run.
            If gMyKeyList.Count > 1 Then
                MyProgressBar.Maximum = gMyKeyList.Count - 1
                MyProgressBar.Value = 0
            Else
                MyProgressBar.Maximum = 0
                MyProgressBar.Value = 0
            End If

            MyProgressBar.Visible = True

            ' The sub-catalog grid is set up, and filled when myQdasData exists, before the key
            ' loop adds part rows and characteristic columns.
            SetupSubCatalogDataGridView() ' init the Data grid view with column headers and so on

            ' always fill in master catalog data
            If Not myQdasData Is Nothing Then
                FillSubCatalogDataInDataGridView(myQdasData.CharacteristicsData)
            End If

            Dim keyIndex As Integer
            'add dynamic colums
            For keyIndex = 3 To gMyKeyList.Count - 1
                ' The loop begins at index 3, so the first three entries of the key list never
                ' become rows or columns here.
                MyProgressBar.Value = keyIndex
                ' A key enters the body only when its Status is set and it comes from QDAS_CFG,
                ' TRACE, PCD_HEADER or PCD_COMMENT; the saves drop the values of keys that are off.
                ' Under Option Compare Text these WhereFrom tests also ignore case.
                If (gMyKeyList.Item(keyIndex).Status And ((gMyKeyList.Item(keyIndex).WhereFrom = PcdQdas_ObjectLibrary.classKeyField.EnumWhereFromValues.QDAS_CFG.ToString) Or _
                        (gMyKeyList.Item(keyIndex).WhereFrom = PcdQdas_ObjectLibrary.classKeyField.EnumWhereFromValues.Trace.ToString) Or _
                        (gMyKeyList.Item(keyIndex).WhereFrom = PcdQdas_ObjectLibrary.classKeyField.EnumWhereFromValues.PCD_HEADER.ToString) Or _
                        (gMyKeyList.Item(keyIndex).WhereFrom = PcdQdas_ObjectLibrary.classKeyField.EnumWhereFromValues.PCD_COMMENT.ToString))) Then

                    Dim key As String = gMyKeyList.Item(keyIndex).Key ' K2002
                    Dim fieldname As String = gMyKeyList.Item(keyIndex).FieldName
                    Dim customfieldnamename As String = gMyKeyList.Item(keyIndex).CustomFieldName
                    ' Keys take the form of a letter followed by four digits. For example, "K1001"
                    ' gives 1001 and "K2002" gives 2002. A key shorter than five characters makes
                    ' Substring throw, and non-digit characters make CInt throw, which ends the
                    ' setup.
                    Dim keyNumber As Integer = CInt(key.Substring(1, 4))
                    ' Keys from 1000 to 1999 become rows of the part grid. All other numbers,
                    ' including those below 1000, become columns of the characteristics grid in
                    ' the Else branch.
                    If keyNumber > 999 And keyNumber < 2000 Then
                        Select Case keyNumber
                            ' The Select has only Case Else, so every key in this range takes this
                            ' path.
                            Case Else
                                'New rows (this is needed once the datagrid is filled with data)
                                Dim tmpRowB As New DataGridViewRow()
                                'add a text cell for the key
                                Dim tmpTextBoxCell As New DataGridViewTextBoxCell()
                                ' Each part row has exactly two cells: cell 0 holds the key text
                                ' and cell 1 holds the value. The formatting after the branch
                                ' indexes these two cells by position.
                                tmpTextBoxCell.Value = key
                                tmpRowB.Cells.Add(tmpTextBoxCell)
                                ' Predefined values take precedence over a catalog. A key marked
                                ' PredefinedValue gets a list from its language file even when
                                ' Catalog is also set.
                                If gMyKeyList.Item(keyIndex).PredefinedValue Then

                                    Dim newCell As New DataGridViewComboBoxCell()
                                    newCell.FlatStyle = FlatStyle.Popup
                                    ' Unlike the catalog cells and columns, predefined part cells
                                    ' show their drop-down button at all times.
                                    newCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox

                                    ' The file name is the key, the current language code and
                                    ' ".xml", for example K1001.<language>.xml inside
                                    ' gPredefinedValuesFolder. Nothing catches a failure here, so
                                    ' a missing or unreadable file is not skipped the way a failed
                                    ' catalog load is.
                                    Dim DefinedFieldContents As PcdQdas_ObjectLibrary.CollectionDefinedFieldContents = PcdQdas_ObjectLibrary.CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(gPredefinedValuesFolder, key & "." & gsLanguage & ".xml"))


                                    For Each obj In DefinedFieldContents
                                        ' Each item reads as "value | description". For example,
                                        ' value 3 with description Lathe becomes "3 | Lathe".
                                        newCell.Items.Add(obj.Value & " | " & obj.Description)
                                    Next

                                    'Set starting values
                                    newCell.Value = ""


                                    ' The custom field name, when set, replaces the plain field
                                    ' name as the tooltip. The same choice is repeated for every
                                    ' cell and column type below.
                                    If customfieldnamename = "" Then
                                        newCell.ToolTipText = fieldname
                                    Else
                                        newCell.ToolTipText = customfieldnamename
                                    End If
                                    tmpRowB.Cells.Add(newCell)
                                Else
                                    If Not (gMyKeyList.Item(keyIndex).Catalog = "") Then
                                        'add a combo box cell for the Catalog because this is a defined field
                                        Dim newCell As New DataGridViewComboBoxCell()
                                        newCell.FlatStyle = FlatStyle.Popup
                                        newCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                                        Dim tmpCatalogValues As PcdQdas_ObjectLibrary.CollectionQdasCatalogValues
                                        Try
                                            Dim mysettingfile As String = System.IO.Path.GetFileNameWithoutExtension(My.Settings.CurrentCatalogFile)
                                            ' The catalog path is gCatalogFolder, then the current
                                            ' catalog file name without its extension as a
                                            ' subfolder, then "<Catalog>.QdasCatalog.xml".
                                            tmpCatalogValues = PcdQdas_ObjectLibrary.classQdasMainCatalog.XmlDeserializeclassQdasMainCatalog(gCatalogFolder & "\" & mysettingfile & "\" & gMyKeyList.Item(keyIndex).Catalog & ".QdasCatalog.xml").CatalogValues
                                        Catch

                                            ' On any load error the cell is still added, but it
                                            ' has no items, no starting value and no tooltip,
                                            ' because the jump skips all three.
                                            GoTo jump1

                                        End Try

                                        For Each myCatalogValue In tmpCatalogValues
                                            ' Obsolete catalog entries are left out of the list
                                            ' entirely.
                                            If Not myCatalogValue.IsObsolete Then

                                                ' The item text is the number in round brackets,
                                                ' followed by Kxxx2, Kxxx3 and Kxxx4 in square
                                                ' brackets only for the patterns checked here. For
                                                ' example, Number 5, Kxxx2 "Bore" and the other two
                                                ' empty gives "(5) [Bore]". Patterns not covered,
                                                ' such as only Kxxx4 set or Kxxx2 and Kxxx4 without
                                                ' Kxxx3, fall through to the number alone, "(5)".
                                                If Not myCatalogValue.Kxxx2 = "" And Not myCatalogValue.Kxxx3 = "" And Not myCatalogValue.Kxxx4 = "" Then
                                                    newCell.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx2 & "] [" & myCatalogValue.Kxxx3 & "] [" & myCatalogValue.Kxxx4 & "]")
                                                ElseIf Not myCatalogValue.Kxxx2 = "" And Not myCatalogValue.Kxxx3 = "" And myCatalogValue.Kxxx4 = "" Then
                                                    newCell.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx2 & "] [" & myCatalogValue.Kxxx3 & "]")
                                                ElseIf (Not myCatalogValue.Kxxx2 = "" And myCatalogValue.Kxxx3 = "" And myCatalogValue.Kxxx4 = "") Then
                                                    newCell.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx2 & "]")
                                                ElseIf (myCatalogValue.Kxxx2 = "" And Not myCatalogValue.Kxxx3 = "" And myCatalogValue.Kxxx4 = "") Then
                                                    newCell.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx3 & "]")
                                                Else
                                                    newCell.Items.Add("(" & myCatalogValue.Number & ")")
                                                End If
                                            End If

                                        Next

                                        'Set starting values
                                        newCell.Value = ""

                                        If customfieldnamename = "" Then
                                            newCell.ToolTipText = fieldname
                                        Else
                                            newCell.ToolTipText = customfieldnamename
                                        End If

jump1:
                                        tmpRowB.Cells.Add(newCell)
                                    Else
                                        ' Keys with neither predefined values nor a catalog get a
                                        ' free-text value cell that starts empty.
                                        Dim myTextbox As New DataGridViewTextBoxCell()
                                        myTextbox.Value = ""

                                        If customfieldnamename = "" Then
                                            myTextbox.ToolTipText = fieldname
                                        Else
                                            myTextbox.ToolTipText = customfieldnamename
                                        End If

                                        tmpRowB.Cells.Add(myTextbox)
                                    End If
                                End If


                                'Format row if necessary
                                'first column read only = true
                                tmpRowB.Cells(0).ReadOnly = True
                                ' if where from Trace -> readonly
                                tmpRowB.Cells(1).ReadOnly = False
                                ' Only TRACE and PCD_HEADER rows lock the value cell. QDAS_CFG and
                                ' PCD_COMMENT rows stay editable with the default colour.
                                If gMyKeyList.Item(keyIndex).WhereFrom = PcdQdas_ObjectLibrary.classKeyField.EnumWhereFromValues.Trace.ToString Then
                                    ' Each locked origin gets its own colour, so users can tell
                                    ' trace values from PC-DMIS header values at a glance.
                                    tmpRowB.Cells(1).Style.BackColor = myColorManager.TraceValueCellBackColor
                                    tmpRowB.Cells(1).ReadOnly = True
                                ElseIf gMyKeyList.Item(keyIndex).WhereFrom = PcdQdas_ObjectLibrary.classKeyField.EnumWhereFromValues.PCD_HEADER.ToString Then
                                    tmpRowB.Cells(1).Style.BackColor = myColorManager.PcdmisHeaderCellBackColor
                                    tmpRowB.Cells(1).ReadOnly = True
                                Else
                                    tmpRowB.Cells(1).Style.BackColor = myColorManager.DefaultCellStyleBackColor
                                End If

                                'Add row to DataGridView
                                dgvPartData.Rows.Add(tmpRowB)
                        End Select

                    Else

                        Dim ColumnName As String = key

                        ' These fourteen keys never get a column, even when enabled. Because of
                        ' Option Compare Text, a key written in lower case such as "k2202" is also
                        ' excluded.
                        If Not (key = "K2202" Or key = "K2205" Or key = "K2220" Or key = "K2221" Or key = "K2222" Or key = "K2060" Or key = "K2061" Or key = "K2062" Or key = "K2063" Or key = "K2064" Or key = "K2065" Or key = "K2066" Or key = "K2067" Or key = "K2068") Then
                            'Hide specific columns
                            'Add columns in table here
                            If Not (gMyKeyList.Item(keyIndex).WhereFrom = PcdQdas_ObjectLibrary.classKeyField.EnumWhereFromValues.Trace.ToString) Then

                                ' Trace keys pass the filter above but get no characteristics
                                ' column. As part keys (K1000–K1999), they do get a locked row.
                                If gMyKeyList.Item(keyIndex).PredefinedValue Then
                                    Dim newCol As New DataGridViewComboBoxColumn
                                    newCol.FlatStyle = FlatStyle.Popup
                                    newCol.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                                    ' Column Name and header are both the raw key. The styling
                                    ' after this branch finds the column again through that name.
                                    newCol.Name = ColumnName
                                    newCol.HeaderText = key


                                    Dim DefinedFieldContents As PcdQdas_ObjectLibrary.CollectionDefinedFieldContents = PcdQdas_ObjectLibrary.CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(gPredefinedValuesFolder, key & "." & gsLanguage & ".xml"))


                                    For Each obj In DefinedFieldContents
                                        newCol.Items.Add(obj.Value & " | " & obj.Description)
                                    Next


                                    If customfieldnamename = "" Then
                                        newCol.CellTemplate.ToolTipText = fieldname
                                    Else
                                        newCol.CellTemplate.ToolTipText = customfieldnamename
                                    End If
                                    ' Predefined-value columns are 120 wide and catalog columns
                                    ' 160, while plain text columns keep the default width unless
                                    ' widened below.
                                    newCol.Width = 120
                                    dgvCharacteristicsData.Columns.Add(newCol)
                                ElseIf Not (gMyKeyList.Item(keyIndex).Catalog = "") Then

                                    Dim newCol As New DataGridViewComboBoxColumn
                                    newCol.FlatStyle = FlatStyle.Popup
                                    newCol.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                                    newCol.Name = ColumnName
                                    newCol.HeaderText = key

                                    Dim tmpCatalogValues As PcdQdas_ObjectLibrary.CollectionQdasCatalogValues
                                    Try
                                        Dim mysettingfile As String = System.IO.Path.GetFileNameWithoutExtension(My.Settings.CurrentCatalogFile)
                                        tmpCatalogValues = PcdQdas_ObjectLibrary.classQdasMainCatalog.XmlDeserializeclassQdasMainCatalog(gCatalogFolder & "\" & mysettingfile & "\" & gMyKeyList.Item(keyIndex).Catalog & ".QdasCatalog.xml").CatalogValues
                                    Catch

                                        ' Unlike the part-row path, a failed catalog load here
                                        ' still sets the tooltip and adds the column, just with no
                                        ' items.
                                        GoTo jump2

                                    End Try

                                    ' Items use the same bracket format as the part-row catalog
                                    ' cells above, so the same catalog entry reads identically in
                                    ' both grids.
                                    For Each myCatalogValue In tmpCatalogValues
                                        If Not myCatalogValue.IsObsolete Then

                                            If Not myCatalogValue.Kxxx2 = "" And Not myCatalogValue.Kxxx3 = "" And Not myCatalogValue.Kxxx4 = "" Then
                                                newCol.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx2 & "] [" & myCatalogValue.Kxxx3 & "] [" & myCatalogValue.Kxxx4 & "]")
                                            ElseIf Not myCatalogValue.Kxxx2 = "" And Not myCatalogValue.Kxxx3 = "" And myCatalogValue.Kxxx4 = "" Then
                                                newCol.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx2 & "] [" & myCatalogValue.Kxxx3 & "]")
                                            ElseIf (Not myCatalogValue.Kxxx2 = "" And myCatalogValue.Kxxx3 = "" And myCatalogValue.Kxxx4 = "") Then
                                                newCol.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx2 & "]")
                                            ElseIf (myCatalogValue.Kxxx2 = "" And Not myCatalogValue.Kxxx3 = "" And myCatalogValue.Kxxx4 = "") Then
                                                newCol.Items.Add("(" & myCatalogValue.Number & ") [" & myCatalogValue.Kxxx3 & "]")
                                            Else
                                                newCol.Items.Add("(" & myCatalogValue.Number & ")")
                                            End If
                                        End If

                                    Next

jump2:
                                    If customfieldnamename = "" Then
                                        newCol.CellTemplate.ToolTipText = fieldname
                                    Else
                                        newCol.CellTemplate.ToolTipText = customfieldnamename
                                    End If
                                    newCol.Width = 160
                                    dgvCharacteristicsData.Columns.Add(newCol)

                                Else
                                    ' This overload creates a plain text box column with the key
                                    ' as both name and header.
                                    dgvCharacteristicsData.Columns.Add(ColumnName, key)
                                    If customfieldnamename = "" Then
                                        dgvCharacteristicsData.Columns(ColumnName).CellTemplate.ToolTipText = fieldname
                                    Else
                                        dgvCharacteristicsData.Columns(ColumnName).CellTemplate.ToolTipText = customfieldnamename
                                    End If
                                End If


                                ' These settings apply to whichever of the three column kinds was
                                ' just created, because it is looked up by the key name.
                                dgvCharacteristicsData.Columns(ColumnName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                                dgvCharacteristicsData.Columns(ColumnName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                dgvCharacteristicsData.Columns(ColumnName).DefaultCellStyle.BackColor = myColorManager.DefaultCellStyleBackColor


                                ' K2001 and K2002 always get a width of 160, overriding the width
                                ' set when the column was created.
                                If ColumnName = "K2001" Or ColumnName = "K2002" Then dgvCharacteristicsData.Columns(ColumnName).Width = 160
                                ' K2101 and K2110 to K2113 are shown but locked, with the same
                                ' read-only colour as the fixed columns.
                                If ColumnName = "K2101" Or ColumnName = "K2110" Or ColumnName = "K2111" Or ColumnName = "K2112" Or ColumnName = "K2113" Then
                                    dgvCharacteristicsData.Columns(ColumnName).ReadOnly = True
                                    dgvCharacteristicsData.Columns(ColumnName).DefaultCellStyle.BackColor = myColorManager.ReadOnlyCellBackColor

                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' The bar is reset and hidden only after the whole loop finishes, and the status
            ' returns to ready.
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            UpdateStatusMessage(gRM.GetString("sReady"))

        End With

    End Sub

End Class
