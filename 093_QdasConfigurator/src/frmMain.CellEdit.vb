' Handles cell editing in the part-data and characteristics grids of the main form, and keeps the
' per-cell ErrorText marks in step with a running error count. It also has helpers that find the
' Qdas configuration and catalog file names, either from the open measurement routine or from a
' stat XML file. Each begin-edit handler stores the cell text in the shared field
' myValueBeforeEdit, and the matching end-edit handler compares the new text with it, validates by
' the key's field type and marks the file dirty. Error marks are paired with IncreaseErrorCount or
' DecreaseErrorCount and a later UpdateErrorCounterOnStatusbar call, so the text and the count
' have to change together. Option Compare Text makes the = and <> string comparisons in this file
' ignore case.
Option Compare Text

Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Xml
Imports System.Xml.Serialization
Imports PcdQdas_ObjectLibrary
Imports BriveLix

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides whether temperature compensation is in Celsius. With no application object, or an
    ''' empty version string, the answer is True. Otherwise the entry under the joined key
    ''' "USER_TempCompTempCompCelsius" in SystemSettings.json decides, and only the value 1 counts
    ''' as Celsius. A missing entry (Nothing) keeps the default 1 and gives True, while a stored 0
    ''' gives False.
    ''' </summary>
    Private Shared Function IsTempCompCelsius() As Boolean
        Dim myTempCompFlag As Boolean
        Dim myVersionString As String = String.Empty
        If gPcdApp IsNot Nothing Then
            myVersionString = gPcdApp.VersionString
        End If
        If String.IsNullOrEmpty(myVersionString) Then
            Return True
        Else
            Dim myTempCompKey As String
            Dim myTempCompField As String
            myTempCompKey = "USER_TempComp"
            myTempCompField = "TempCompCelsius"
            Dim jsonReader As New PcdmisSettings.PcdmisSettingsReader
            'default is Celsius
            Dim tempCompValue As Integer = 1
            Dim jsonFile As String = Path.Combine(gPcdApp.GetSystemHiddenFolder(True), "SystemSettings.json")
            Dim targetValue As String = jsonReader.ReadFromJsonFile(jsonFile, myTempCompKey + myTempCompField, 0)
            If targetValue IsNot Nothing Then
                tempCompValue = CInt(targetValue)
            End If
            myTempCompFlag = tempCompValue = 1
        End If

        Return myTempCompFlag
    End Function

    ''' <summary>
    ''' Picks the lookup by data source: a measurement routine or an unknown source reads the
    ''' routine's statistics commands, and a stat XML file reads its trace fields. For any other
    ''' source type, result keeps its default False and both ByRef arguments are left untouched.
    ''' </summary>
    Private Function GetConfigurationAndCatalogFileName(ByRef qdasConfigurationFileName As Object, ByRef qdasCatalogFileName As Object) As Boolean
        Dim result As Boolean
        If dataSourceType = DataSourceTypeEnum.PcdmisRoutine Or dataSourceType = DataSourceTypeEnum.Unknown Then
            result = GetConfigurationAndCatalogFileNameFromMeasurementRoutine(qdasConfigurationFileName, qdasCatalogFileName)
        ElseIf dataSourceType = DataSourceTypeEnum.StatXmlFile Then
            result = GetConfigurationAndCatalogFileNameFromStatXmlFile(qdasConfigurationFileName, qdasCatalogFileName)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Walks the routine's commands from index 1 and stops at the first statistics command whose
    ''' STATS_TYPE field is 2 and STATS_DB_TYPE field is 5, copying its two file names into the
    ''' ByRef arguments. Returns False, with the arguments unchanged, when there is no command
    ''' collection, no matching command, or any call throws.
    ''' </summary>
    Private Function GetConfigurationAndCatalogFileNameFromMeasurementRoutine(ByRef qdasConfigurationFileName As Object, ByRef qdasCatalogFileName As Object) As Boolean
        Try
            If gPcdCmds Is Nothing Then Return False
            Dim commandCount As Integer = gPcdCmds.Count
            Dim i As Integer
            For i = 1 To commandCount
                Dim cmd As PCDLRN.Command = gPcdCmds.Item(i)
                If cmd.Type = PCDLRN.OBTYPE.STATISTICS Then
                    ' Because of Or, a statistics command is skipped as soon as either field
                    ' differs from its required value.
                    If cmd(PCDLRN.ENUM_FIELD_TYPES.STATS_TYPE, 0) <> 2 Or cmd(PCDLRN.ENUM_FIELD_TYPES.STATS_DB_TYPE, 0) <> 5 Then Continue For
                    qdasConfigurationFileName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.QDAS_CONFIGURATION_FILENAME, 0)
                    qdasCatalogFileName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.QDAS_CATALOG_FILENAME, 0)
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' ITD6295: Get catalog and config file name from stat xml file.
    ''' </summary>
    Private Function GetConfigurationAndCatalogFileNameFromStatXmlFile(ByRef qdasConfigurationFileName As Object, ByRef qdasCatalogFileName As Object) As Boolean
        ' Fallback names, kept when the stat XML file has no value for the matching trace field.
        Dim tmpConfigurationFile As String = "Default"
        Dim tmpCatalogFile As String = "DefaultCatalog"
        ' Exceptions from reading updateStatXmlFile are not caught here. Unlike the routine
        ' lookup, this method therefore reports failure by throwing, and when it returns it always
        ' returns True.
        Dim exeBatch As BriveLix.PcdmisDataStructure.ExecutionTransaction = BriveLix.PcdmisDataStructure.ExecutionTransaction.XmlDeserializeQdasData(updateStatXmlFile)
        Dim cfgFullfilePath As String = exeBatch.getTraceFieldValue("CONFIGURATIONFILE")
        If Not String.IsNullOrEmpty(cfgFullfilePath) Then
            ' The configuration path is reduced with the ".qdascfg.xml" suffix argument, while the
            ' catalog path below passes an empty suffix.
            Dim cfgFileName As String = FileManager.GetFileName(cfgFullfilePath, True, ".qdascfg.xml")
            tmpConfigurationFile = cfgFileName
        End If

        Dim catFullfilePath As String = exeBatch.getTraceFieldValue("CATALOGFILE")
        If Not String.IsNullOrEmpty(catFullfilePath) Then
            Dim catFileName As String = FileManager.GetFileName(catFullfilePath, True, "")
            tmpCatalogFile = catFileName
        End If
        qdasConfigurationFileName = tmpConfigurationFile
        qdasCatalogFileName = tmpCatalogFile

        Return True
    End Function

    ''' <summary>
    ''' Builds a fresh CheckUpdate.QdasData.xml in the hidden data folder from the current data
    ''' source, then returns only the characteristics list read back from it.
    ''' </summary>
    Private Function ReadCharDataListForCheckUpdate() As CollectionCharacteristicsData
        Dim qdasTmpFile = Path.Combine(FileManager.GetSystemHiddenDataPath(), "CheckUpdate.QdasData.xml")
        ' Any file left from an earlier run is deleted first, so the deserialization below can
        ' never read stale content from a previous check.
        If File.Exists(qdasTmpFile) Then
            System.IO.File.Delete(qdasTmpFile)
        End If
        If dataSourceType = DataSourceTypeEnum.StatXmlFile Then
            CreateDefaultQdasDataFileFromStatXmlFile(qdasTmpFile)
        Else
            CreateDefaultQdasDataXmlFile(qdasTmpFile)
        End If

        Return classQdasData.XmlDeserializeQdasData(qdasTmpFile).CharacteristicsData
    End Function

    Private Sub dgvPartData_EnabledChanged(sender As Object, e As EventArgs) Handles dgvPartData.EnabledChanged
        ' A disabled grid keeps no highlighted selection.
        If Not dgvPartData.Enabled Then
            dgvPartData.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Only column 1 is validated, and the key is found from the text in column 0 of the same row.
    ''' An empty value on a mandatory key whose WhereFrom is QDAS_CFG gets the mandatory error and
    ''' one count. A non-empty value clears whatever error text the cell had and takes one count
    ''' back.
    ''' </summary>
    Private Sub dgvPartData_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPartData.CellValueChanged
        If e.ColumnIndex <> 1 Or e.RowIndex < 0 Then Exit Sub

        Dim cellValue As String = dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString.Trim
        If cellValue = "" Then
            Dim myKeyCode As classKeyField = gMyKeyList.Search(CStr(dgvPartData.Rows(e.RowIndex).Cells(0).FormattedValue))
            If myKeyCode.Mandatory And myKeyCode.WhereFrom = classKeyField.EnumWhereFromValues.QDAS_CFG.ToString Then
                dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = gRM.GetString("sMandatoryField")
                IncreaseErrorCount()
                UpdateErrorCounterOnStatusbar()
            End If
        Else
            ' The count is taken back only when an error text is present, so a mark is never
            ' removed twice.
            If dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText <> "" Then
                dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
                DecreaseErrorCount()
                UpdateErrorCounterOnStatusbar()
            End If
        End If
    End Sub

    Private Sub dgvPartData_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvPartData.CellBeginEdit
        ' The trimmed text goes into the shared field myValueBeforeEdit. dgvPartData_CellEndEdit
        ' compares against it, and the characteristics grid handlers reuse the same field.
        myValueBeforeEdit = CStr(dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue).Trim()
    End Sub

    Private Sub dgvPartData_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPartData.CellEndEdit
        myValueAfterEdit = CStr(dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue).Trim()
        ' With Option Compare Text this comparison ignores case, so an edit such as "abc" to "ABC"
        ' counts as no change: the file is not marked dirty and nothing is validated.
        If myValueAfterEdit <> myValueBeforeEdit Then
            ' The column and row test comes after the comparison, so a changed cell outside column
            ' 1 returns before the file is marked dirty.
            If e.ColumnIndex <> 1 Or e.RowIndex < 0 Then Exit Sub
            SetFileDirty(True)

            Dim mykeyCode As classKeyField = gMyKeyList.Search(CStr(dgvPartData.Rows(e.RowIndex).Cells(0).FormattedValue))
            ' Keys with predefined values or a catalog mark the file dirty but skip validation.
            If mykeyCode.PredefinedValue Or Not String.IsNullOrEmpty(mykeyCode.Catalog) Then Exit Sub

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '2. Validate myCellValue
            Select Case mykeyCode.FieldType
                ' An "AN" value longer than the key's MaxLength gets the out-of-limit error, so
                ' with MaxLength 10 an 11-character value fails. A valid value clears an earlier
                ' error, and the count goes down only while HasError() reports one.
                Case "AN"   'CHAR
                    If CStr(dgvPartData.Rows(e.RowIndex).Cells(1).FormattedValue).Trim.Length > mykeyCode.MaxLength Then
                        dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = gRM.GetString("sOutOfMaxLimitation")
                        IncreaseErrorCount()
                    Else
                        If dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText <> "" Then
                            dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
                            If HasError() Then DecreaseErrorCount()
                        End If
                    End If
                ' A "D" value must convert with CDate. A failure is logged with its row and column
                ' and marks the cell with a literal English message rather than a resource string.
                Case "D"
                    Try
                        Dim tmp As Date = CDate(CStr(dgvPartData.Rows(e.RowIndex).Cells(1).FormattedValue).Trim)
                        If dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText <> "" Then
                            dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
                            If HasError() Then DecreaseErrorCount()
                        End If
                    Catch ex As Exception
                        gLogManager.Print("[Exception Error] " + "Exception is thrown in " + "dgvPartData.CellEndEdit in frmMain" + ", Error Message:" + "The Date Format is incorrect" + ",Row=" + e.RowIndex.ToString() + ",Col=" + e.ColumnIndex.ToString())
                        dgvPartData.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "The Date Format is incorrect"
                        IncreaseErrorCount()
                        UpdateErrorCounterOnStatusbar()
                    End Try
            End Select
            ' Refreshes the status bar after every field type, including types that have no check
            ' here.
            UpdateErrorCounterOnStatusbar()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        End If
    End Sub

    Private Sub dgvCharacteristicsData_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvCharacteristicsData.CellBeginEdit
        ' Unlike the part-data grid, this text is stored untrimmed, so added leading or trailing
        ' spaces count as a change in dgvCharacteristicsData_CellEndEdit.
        myValueBeforeEdit = dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue
    End Sub

    ''' <summary>
    ''' This is a full check for a cell with no previous state. Each failure adds to the error count,
    ''' a mandatory one only when the cell shows no error yet, and nothing is decremented. The
    ''' status bar is not refreshed here.
    ''' </summary>
    Private Sub VerifyCellValueForCharData(ByVal rowIndex As Integer, ByVal columnIndex As Integer)
        ' The key is found by the column's HeaderText, and a column whose header matches no key is
        ' not checked at all.
        Dim myKeyCode As classKeyField = gMyKeyList.Search(dgvCharacteristicsData.Columns.Item(columnIndex).HeaderText)
        If myKeyCode Is Nothing Then Exit Sub
        If myKeyCode.PredefinedValue Or Not String.IsNullOrEmpty(myKeyCode.Catalog) Then Exit Sub

        Dim myCellValue As String = CStr(dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).FormattedValue).Trim()

        Select Case myKeyCode.FieldType
            Case "AN"
                Dim myMaxLength As Integer = myKeyCode.MaxLength

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '3. Catalog info value: ****
                If myKeyCode.FieldType = "S" Then
                    myMaxLength = 9999
                End If

                If myCellValue.Length > myMaxLength Then
                    dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sOutOfMaxLimitation")
                    IncreaseErrorCount()
                End If
            Case Else   'Not "AN"
                If myKeyCode.FieldType = "S" Then
                    'Nothing to do
                Else
                    ' The type is checked only by converting: I3 must fit a signed byte (-128 to
                    ' 127), I5 a 16-bit integer, I10 a 32-bit integer, F a Double and D a Date.
                    ' For example, "200" passes CInt but CSByte overflows, so an I3 cell holding
                    ' 200 is marked invalid. Field types not listed pass unchecked.
                    Try
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Select Case myKeyCode.FieldType
                            Case "I3"
                                Dim myValue As SByte = CSByte(CInt(myCellValue))
                            Case "I5"
                                Dim myValue As Int16 = CShort(CInt(myCellValue))
                            Case "I10"
                                Dim myValue As Int32 = CInt(myCellValue)
                            Case "F"
                                Dim myValue As Double = CDbl(myCellValue)
                            Case "D"
                                Dim myValue As Date = CDate(myCellValue)
                        End Select
                        ' Clearing the mark here leaves the counter unchanged.
                        dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = ""
                    Catch ex As Exception
                        gLogManager.Print("[Exception Error] " + "Exception is thrown in " + "dgvCharacteristicData.CellEndEdit in frmMain" + ", Error Message: Invalid Data Format" + ",Row=" + rowIndex.ToString() + ",Col=" + columnIndex.ToString())
                        dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sInvalidData")
                        IncreaseErrorCount()
                    End Try
                End If
        End Select

        ' This runs after the type check. An empty mandatory numeric cell has already failed
        ' CInt("") and carries sInvalidData, so the test on the existing error text finds it and
        ' adds no mandatory mark or second count.
        If myKeyCode.Mandatory And myKeyCode.WhereFrom = classKeyField.EnumWhereFromValues.QDAS_CFG.ToString Then
            Dim tmpValue As String = dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).FormattedValue.ToString.Trim
            If tmpValue = "" Then
                If dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText.Trim = "" Then
                    dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sMandatoryField")
                    IncreaseErrorCount()
                End If
            End If
        End If

        ' This test uses the column's Name, while the key lookup above uses HeaderText.
        If dgvCharacteristicsData.Columns.Item(columnIndex).Name = "K2001" Then
            If dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).FormattedValue.ToString.Trim = "" Then
                dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sNotToBeEmpty")
                IncreaseErrorCount()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This Sub procedure will verify the value of a single cell after the value changed
    ''' </summary>
    ''' <param name="oldValue">Previous value before the change</param>
    Private Sub verifySingleCellValueChangeForCharData(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal oldValue As String)
        ' Checks one cell against the value it had before the edit, so marks and counts are added
        ' or removed as the cell crosses between valid and invalid. Unlike
        ' VerifyCellValueForCharData, it also clears marks and refreshes the status bar.
        Dim myKeyCode As classKeyField = gMyKeyList.Search(dgvCharacteristicsData.Columns.Item(columnIndex).HeaderText)
        If myKeyCode Is Nothing Then Exit Sub
        If myKeyCode.PredefinedValue Or Not String.IsNullOrEmpty(myKeyCode.Catalog) Then Exit Sub

        Dim myCellValue As String = CStr(dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).FormattedValue).Trim()
        Select Case myKeyCode.FieldType
            Case "AN"
                Dim myMaxLength As Integer = myKeyCode.MaxLength

                '3. Catalog info value: ****
                If myKeyCode.FieldType = "S" Then
                    myMaxLength = 9999
                End If

                ' Length rules fire only when the limit is crossed. With MaxLength 10, going from
                ' 8 to 12 characters adds the error and a count, going from 12 back to 9 removes
                ' them, and going from 12 to 15 changes nothing. The old length is taken from
                ' oldValue as passed, without trimming.
                If myCellValue.Length > myMaxLength And oldValue.Length <= myMaxLength Then
                    dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sOutOfMaxLimitation")
                    IncreaseErrorCount()
                End If
                If myCellValue.Length <= myMaxLength And oldValue.Length > myMaxLength Then
                    dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = ""
                    If HasError() Then DecreaseErrorCount()
                End If
            Case Else   'Not "AN"
                If myKeyCode.FieldType = "S" Then
                    'Nothing to do
                Else
                    Try
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Select Case myKeyCode.FieldType
                            Case "I3"
                                Dim myValue As SByte = CSByte(CInt(myCellValue))
                            Case "I5"
                                Dim myValue As Int16 = CShort(CInt(myCellValue))
                            Case "I10"
                                Dim myValue As Int32 = CInt(myCellValue)
                            Case "F"
                                Dim myValue As Double = CDbl(myCellValue)
                            Case "D"
                                Dim myValue As Date = CDate(myCellValue)
                        End Select
                        ' A successful conversion takes back a count only when the cell had an
                        ' error text, and HasError() guards the counter as well.
                        If dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText <> "" Then
                            dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = ""
                            If HasError() Then DecreaseErrorCount()
                        End If
                    Catch ex As Exception
                        gLogManager.Print("[Exception Error] " + "Exception is thrown in " + "dgvCharacteristicData.CellEndEdit in frmMain" + ", Error Message: Invalid Data Format" + ",Row=" + rowIndex.ToString() + ",Col=" + columnIndex.ToString())

                        ' The count grows only if the cell was unmarked, so typing a second
                        ' invalid value into an already invalid cell still keeps one count.
                        If dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = "" Then IncreaseErrorCount()
                        dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sInvalidData")
                        UpdateErrorCounterOnStatusbar()
                    End Try
                End If
        End Select

        ' An empty mandatory cell is marked only if it has no other error. A filled cell loses its
        ' mark only when its text is exactly the mandatory message, so other kinds of error stay.
        If myKeyCode.Mandatory And myKeyCode.WhereFrom = classKeyField.EnumWhereFromValues.QDAS_CFG.ToString Then
            Dim tmpValue As String = dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).FormattedValue.ToString.Trim
            If tmpValue = "" Then
                If dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText.Trim = "" Then
                    dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sMandatoryField")
                    IncreaseErrorCount()
                End If

            ElseIf dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sMandatoryField") Then
                dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = ""
                DecreaseErrorCount()
            End If
        End If

        ' The sNotToBeEmpty mark is removed only when it is that exact message.
        If dgvCharacteristicsData.Columns.Item(columnIndex).Name = "K2001" Then
            If dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).FormattedValue.ToString.Trim = "" Then
                dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sNotToBeEmpty")
                IncreaseErrorCount()
            Else
                If dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = gRM.GetString("sNotToBeEmpty") Then
                    dgvCharacteristicsData.Rows(rowIndex).Cells(columnIndex).ErrorText = ""
                    DecreaseErrorCount()
                End If
            End If
        End If
        UpdateErrorCounterOnStatusbar()
    End Sub

    ''' <summary>
    ''' Runs the incremental check for any changed cell, then does column-specific bookkeeping: a
    ''' K2001 duplicate check when gValidateManualInput is set, or renumbering when FileNumber or
    ''' OrderInFile changes. A failure in the renumbering restores the old value and returns before
    ''' the file is marked dirty.
    ''' </summary>
    Private Sub dgvCharacteristicsData_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCharacteristicsData.CellEndEdit
        myValueAfterEdit = dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue
        ' Case is ignored here as well, so a FileNumber change from "a" to "A" never reaches the
        ' renumbering below.
        If myValueAfterEdit <> myValueBeforeEdit Then
            verifySingleCellValueChangeForCharData(e.RowIndex, e.ColumnIndex, myValueBeforeEdit)
            If Me.dgvCharacteristicsData.Columns.Item(e.ColumnIndex).Name = "K2001" Then
                If gValidateManualInput Then
                    VerifyDuplicationsForK2001()
                End If
            ElseIf Me.dgvCharacteristicsData.Columns.Item(e.ColumnIndex).Name = "FileNumber" Then
                Try
                    Dim myNewFileNumber As String = CStr(dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue).Trim
                    Dim myOldFileNumber As String = myValueBeforeEdit.Trim

                    ' Only when a different value is typed
                    If String.Compare(myNewFileNumber, myOldFileNumber) <> 0 Then
                        ' The count includes the edited row, whose cell already holds the new
                        ' number, so the row is placed last in its new file. For example, if file
                        ' "B" had 2 rows, the moved row gets OrderInFile 3.
                        Dim myMaxOrderInFile_New As Integer = dgvCharacteristicsData.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells("FileNumber").FormattedValue.ToString.ToUpper = myNewFileNumber.ToUpper)

                        ' The row's position in its old file, needed to close the gap it leaves.
                        Dim myUserTypedOrderInFile As Integer = dgvCharacteristicsData.Rows(e.RowIndex).Cells("OrderInFile").Value

                        dgvCharacteristicsData.Rows(e.RowIndex).Cells("OrderInFile").Value = CStr(myMaxOrderInFile_New)

                        ' Rows still holding the old number, and placed after the gap, move up one
                        ' place. For example, if old file "A" has orders 1, 2, 3 and the row at 2
                        ' moves out, the row at 3 becomes 2.
                        For I As Integer = 0 To dgvCharacteristicsData.RowCount - 1
                            If dgvCharacteristicsData.Rows(I).Cells("FileNumber").FormattedValue = myOldFileNumber Then
                                Dim myCurrentOrderInFile As Integer = dgvCharacteristicsData.Rows(I).Cells("OrderInFile").Value
                                If myCurrentOrderInFile > myUserTypedOrderInFile Then
                                    dgvCharacteristicsData.Rows(I).Cells("OrderInFile").Value = myCurrentOrderInFile - 1
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ' A non-numeric OrderInFile, or any other failure, reverts the FileNumber cell
                    ' and skips marking the file dirty.
                    dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = myValueBeforeEdit
                    Exit Sub
                End Try


            ElseIf Me.dgvCharacteristicsData.Columns.Item(e.ColumnIndex).Name = "OrderInFile" Then
                Try
                    ' The file number is read from the column just left of OrderInFile, so the
                    ' grid must keep FileNumber immediately before OrderInFile.
                    Dim myFileNumberOnTheSameRow As String = CStr(dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).FormattedValue).ToUpper

                    ' Texts that differ but hold the same number, such as "02" after "2", fail the
                    ' same-value test below and are reverted to the old text.
                    Dim myNewOrderInFile As Integer = dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue
                    Dim myOldOrderInFile As Integer = myValueBeforeEdit

                    ' Same value typed
                    If myNewOrderInFile = myOldOrderInFile Then Throw New Exception("Same value")

                    ' Now we are sure that myNewOrderInFile is different that myOldOrderInFile
                    ' Is myNewOrderInFile in the valid range [1 .. myMaxOrderInFile]
                    If myNewOrderInFile < 1 Then Throw New Exception("Out of range")

                    ' The valid range is 1 up to the number of rows sharing this file number, so
                    ' with 5 such rows, 6 is rejected and the old value restored.
                    Dim myMaxOrderInFile As Integer = dgvCharacteristicsData.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells(e.ColumnIndex - 1).FormattedValue.ToString.ToUpper = myFileNumberOnTheSameRow)

                    If myNewOrderInFile > myMaxOrderInFile Then Throw New Exception("Out of range")

                    ''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'At this stage the Order in File value is well defined.
                    '1. Here we just update the other rows for the same file number
                    If myNewOrderInFile < myOldOrderInFile Then
                        'In ASC order - Walk up
                        For Each aRow As DataGridViewRow In Me.dgvCharacteristicsData.Rows
                            ' Moving up, rows from the new position up to, but not including, the
                            ' old one move down a place: moving order 4 to 2 turns 2 and 3 into 3
                            ' and 4.
                            If aRow.Index <> e.RowIndex Then
                                ' The file number was uppercased, and this = comparison ignores
                                ' case under Option Compare Text, so mixed-case cells still match.
                                If aRow.Cells(e.ColumnIndex - 1).Value = myFileNumberOnTheSameRow Then
                                    Dim myCurValue As Integer = aRow.Cells(e.ColumnIndex).Value
                                    If myCurValue >= myNewOrderInFile And myCurValue < myOldOrderInFile Then
                                        aRow.Cells(e.ColumnIndex).Value = CStr(myCurValue + 1)
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' Moving down, rows after the old position up to the new one move up a
                        ' place: moving order 2 to 4 turns 3 and 4 into 2 and 3.
                        For Each aRow As DataGridViewRow In Me.dgvCharacteristicsData.Rows
                            If aRow.Index <> e.RowIndex Then
                                If aRow.Cells(e.ColumnIndex - 1).Value = myFileNumberOnTheSameRow Then
                                    Dim myCurValue As Integer = aRow.Cells(e.ColumnIndex).Value
                                    If myCurValue > myOldOrderInFile And myCurValue <= myNewOrderInFile Then
                                        aRow.Cells(e.ColumnIndex).Value = CStr(myCurValue - 1)
                                    End If
                                End If
                            End If
                        Next
                    End If
                    'Finally update the myValueAfterEdit
                    myValueAfterEdit = myNewOrderInFile
                Catch ex As Exception
                    ' Any rejected OrderInFile restores the previous text and returns before the
                    ' file is marked dirty.
                    dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = myValueBeforeEdit
                    Exit Sub
                End Try
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'May need to update the value
            If myValueAfterEdit <> myValueBeforeEdit Then
                ' Writes back the normalized value, which is the integer text for OrderInFile and
                ' the trimmed text for other columns, then marks the file dirty.
                dgvCharacteristicsData.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = myValueAfterEdit.Trim
                SetFileDirty(True)
            End If
        End If
    End Sub

End Class
