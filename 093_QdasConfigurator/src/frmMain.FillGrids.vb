Option Compare Text
Option Explicit On

Imports System.IO
Imports System.Drawing.Image
Imports PCDLRN
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports PcdQdas_ObjectLibrary


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class Variables"

#End Region


#Region "Private Sub"


    ''' <summary>It fills the characteristic data into the data grid view</summary>
    ''' <param name="characteristicDataList">collection of characteristicData</param>
    ''' <remarks>This routine loops through each characteristic data and new row for each characteristic data
    ''' One good trick to fill each row by column header is to store the characteristic data object in the tag property of each table row
    ''' Then when it fills each data into the column cell, it uses column header to the characteristic data for the corresponding property
    ''' to "double the surface area" that can easily exchange data between the data grid view object and characteristic data object</remarks>
    Private Sub FillCharacteristicDataInDataGridView(ByVal characteristicDataList As CollectionCharacteristicsData)
        ' There is no Catch here. An exception passes through Finally, which still resets the
        ' cursors, the progress bar, the status text and the window lock, and then reaches the
        ' caller; LoadQdasDataFile turns it into a False result.
        Try
            gLogManager.Print("Filling dimension data into data grid...")
            ''Start the recording time here
            gLogManager.StartTimer()
            'Change the mouse cursor to wait cursor as cursor
            Cursor = Cursors.WaitCursor
            ' The form and both grids get the wait cursor, and Finally resets all three, so none
            ' keeps the wait cursor after an exception.
            dgvCharacteristicsData.Cursor = Cursors.WaitCursor
            dgvPartData.Cursor = Cursors.WaitCursor
            'Disable all the controls
            LockDownMainWindow()
            'Update the statius bar message
            UpdateStatusMessage(gRM.GetString("sLoadingQdasDataFile") + "...")
            'Initialize the progress bar status and show up with progress bar
            MyProgressBar.Maximum = myQdasData.CharacteristicsData.Count
            ' Value rises by one per entry, including entries skipped for a zero CmdCounter. When
            ' the list passed in is myQdasData.CharacteristicsData, as in LoadQdasDataFile, the
            ' last entry brings the bar to Maximum.
            MyProgressBar.Value = 0
            MyProgressBar.Visible = True
            'First clear the data grid of characteristic data
            dgvCharacteristicsData.Rows.Clear()
            'Refresh the data grid
            dgvCharacteristicsData.Refresh()
            'Declare a data grid view row to store the current row index in characteristic data grid view
            Dim myNewRow As DataGridViewRow
            'Declare the sort type of command type
            Dim intSortType As Integer
            'Loop through each characteristic data and fill in the data grid view 
            For Each myCharacteristicData As classCharacteristicData In characteristicDataList
                'Update the progress bar instantly
                MyProgressBar.Value = MyProgressBar.Value + 1
                'Update the status bar
                Dim intPercentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                ' Value / Maximum is floating-point division and CInt rounds halves to even, so
                ' with 8 entries the first shows 12% (12.5) and the third shows 38% (37.5).
                ' DoEvents just below handles pending input while rows are being added, which is
                ' why the window is locked before the loop and unlocked only in Finally.
                UpdateStatusMessage(gRM.GetString("sLoadingQdasDataFile") + " (" + intPercentage.ToString + "%)...")
                'Let the operating system to do some other work
                System.Windows.Forms.Application.DoEvents()
                'Sum the number of total errors in currenty form and shows it up in the statusbar
                UpdateErrorCounterOnStatusbar()
                'Start scanning each each item and add into the data grid
                If myCharacteristicData.CmdCounter <> 0 Then
                    'Add new row for each characteristic data 
                    myNewRow = dgvCharacteristicsData.Rows(dgvCharacteristicsData.Rows.Add())
                    ' Only entries with a nonzero CmdCounter get a row, so the grid can have fewer
                    ' rows than the list has entries.
                    With myNewRow
                        'Add command counter cell
                        intDimCounter = myCharacteristicData.CmdCounter
                        ' intDimCounter is a class field, so after the loop it still holds the
                        ' CmdCounter of the last row added.
                        .Cells("CmdCounter").Value = intDimCounter
                        'Add UID cell
                        .Cells("UID").Value = myCharacteristicData.UID
                        'Add command type picture
                        ' ConvertCmdTypeToPicture writes intSortType through its ByRef parameter,
                        ' so this call must stay before the line that reads it. Because every
                        ' branch assigns a sort number, no value from a previous row is carried
                        ' over.
                        .Cells("CmdTypePicture").Value = ConvertCmdTypeToPicture(myCharacteristicData.CmdType, intSortType)
                        ' The cast holds only because the cell was replaced by a new ImageCell
                        ' just above.
                        CType(.Cells("CmdTypePicture"), ImageCell).SortType = intSortType
                        'Add PcdId cell
                        .Cells("PcdId").Value = myCharacteristicData.PcdId
                        'Add Nominal cell
                        .Cells("Nominal").Value = myCharacteristicData.Nominal
                        'Add Utol cell
                        .Cells("UTol").Value = myCharacteristicData.UTol
                        'Add Ltol cell
                        .Cells("LTol").Value = myCharacteristicData.LTol
                        'Add file number
                        If (isValidFileNumber(myCharacteristicData.FileNumber)) Then
                            .Cells("FileNumber").Value = myCharacteristicData.FileNumber
                        Else
                            ' Option Compare Text makes this match "N-A" in any letter case.
                            If myCharacteristicData.FileNumber = "N-A" Then ' NOTHING return by PCDMIS API
                                .Cells("FileNumber").Value = "NONE"
                            Else
                                ' Every other value rejected by isValidFileNumber is shown as ALL.
                                .Cells("FileNumber").Value = "ALL"
                            End If
                        End If
                        'Add order in file cell
                        .Cells("OrderInFile").Value = myCharacteristicData.OrderInFile
                        'Dobules the surface area here between the characteristic data object and the data grid view object by simply associate 
                        'The characteristic data object at the table row tag property
                        .Tag = myCharacteristicData
                        'Print the characteristic data in the log file
                        gLogManager.Print("CmdCounter = " + intDimCounter.ToString +
                                          ",PcdId = " + myCharacteristicData.PcdId +
                                          ",Nominal = " + myCharacteristicData.Nominal +
                                          ",UTol = " + myCharacteristicData.UTol +
                                          ",LTol = " + myCharacteristicData.LTol)
                    End With

                    'Fill the remaining cells by their column names, verify the K2001 type
                    'and mark every empty mandatory cell with an error
                    For intCount As Integer = 9 To myNewRow.Cells.Count - 1
                        'Renames a property variable for each indexed property value
                        Dim myCell As DataGridViewCell = myNewRow.Cells(intCount)

                        ' The loop starts at index 9 because the nine columns filled by name
                        ' above, CmdCounter through OrderInFile, are expected at indices 0 to 8. A
                        ' named column placed at index 9 or later would be overwritten from
                        ' GetPropertyValue. The column Name must match a property of
                        ' classCharacteristicData, while the key-list lookup further down uses the
                        ' HeaderText of the same column, so the two must stay in line.
                        Dim strHeaderText As String = dgvCharacteristicsData.Columns(myCell.ColumnIndex).Name
                        Dim strCellValue As String = CStr(myCharacteristicData.GetPropertyValue(strHeaderText))
                        'If it is combo box cell type, it will setup the dropdown list as well as the default value for each command type 
                        'If it is regular text box cell type, it will display the catalog name or catalog type in the text box cell
                        If IsCellComboBoxType(myCell) Then
                            SetDataGridViewComboBoxItem(strHeaderText, strCellValue, CType(myCell, DataGridViewComboBoxCell))
                        Else
                            ' The mandatory check further down reads FormattedValue after this
                            ' assignment, so text made only of spaces counts as empty. Each such
                            ' cell adds one error and refreshes the counter straight away.
                            myCell.Value = strCellValue
                        End If

                        'Verify if the command type cell value is K2001 type code (Interpretation type)
                        'Then display the possible options for the K2001 type
                        'This routine can not "merged" with the routine above because this routine must come after the routine above
                        'because it needs the reference to the G4 code
                        If strHeaderText = "K2001" Then
                            ' This runs when the loop reaches the K2001 column, so by then only
                            ' the cells to its left in this row are filled. The cells to its right
                            ' still hold their defaults.
                            VerifyCellValueForCharData(myCell.RowIndex, myCell.ColumnIndex)
                        End If

                        'Verify if the keylist for a given heading is found
                        Dim myKeyField As classKeyField = gMyKeyList.Search(dgvCharacteristicsData.Columns(intCount).HeaderText)
                        'If the key field is found , it begins to check if the key field is mandatory and from DMIS
                        If myKeyField.Mandatory And myKeyField.WhereFrom = classKeyField.EnumWhereFromValues.PCD_DIM.ToString Then
                            'If it is a mandatory field and the cell value of this field is empty
                            If myCell.FormattedValue.ToString.Trim = "" Then
                                'Set the error property in the cell
                                myCell.ErrorText = gRM.GetString("sMandatoryField")
                                'Increase the error counter
                                IncreaseErrorCount()
                                'Show up the error counter in the form status bar lable
                                UpdateErrorCounterOnStatusbar()
                            End If
                        End If
                    Next
                End If
            Next
        Finally
            'Stop the recording time here
            gLogManager.EndTimer()
            'Make sure to reset the progress bar once it's done here
            MyProgressBar.Value = 0
            ' Finally runs even when a row fails, so the bar is hidden and starts from 0 on the
            ' next load.
            MyProgressBar.Visible = False
            'Change the mouse cursor back to the default cursor
            Cursor = Cursors.Default
            dgvCharacteristicsData.Cursor = Cursors.Default
            dgvPartData.Cursor = Cursors.Default
            'Sum the number of total errors in currenty form and shows it up in the statusbar
            UpdateErrorCounterOnStatusbar()
            'Update the statius bar message
            UpdateStatusMessage(gRM.GetString("sReady"))
            'Unlock the window
            UnlockMainWindow()
        End Try


    End Sub

    ''' <summary>It fills the part data into the data grid view</summary>
    ''' <param name="partData">part data Object</param>
    ''' <remarks>1. It retrieves the column0 value of each row as the property name of the part data object
    ''' and applies the value of that property into the column1 of the same row
    ''' 2. It checks if each part field value (column1) meets the mandatory check (in column0) based on the key field mandatory flag 
    ''' and shows the error label if applicable</remarks>
    Private Sub FillPartDataInDataGridView(ByVal partData As classPartData)

        ' There is no Catch here either, so errors reach LoadQdasDataFile. Finally still refreshes
        ' the status bar with the errors counted before the failure.
        Try
            'Loop through every row of the part data and fill in the value of each part field
            For Each myRow As DataGridViewRow In dgvPartData.Rows
                ' Rows are not created here. Column 0 of each existing row must already hold a
                ' property name, and column 1 receives the value.
                Dim myThisCell As DataGridViewCell = myRow.Cells(1)
                Dim strPropName As String = CStr(myRow.Cells(0).FormattedValue)

                ' The name comes from the displayed text of column 0, so that text must match a
                ' property of classPartData.
                Dim strCellValue As String = CStr(partData.GetPropertyValue(strPropName))
                'If it is combo box cell type, it will setup the dropdown list as well as the default value for each command type 
                'If it is regular text box cell type, it will display the catalog name or catalog type in the text box cell
                If IsCellComboBoxType(myRow.Cells(1)) Then
                    SetDataGridViewComboBoxItem(strPropName, strCellValue, CType(myThisCell, DataGridViewComboBoxCell))
                Else
                    ' All values are written in this first pass and checked in the second, so the
                    ' mandatory check always sees the final text of column 1. Unlike the
                    ' characteristic fill, the status bar counter is refreshed only once, in
                    ' Finally.
                    myThisCell.Value = strCellValue
                End If
            Next

            'Loop through every row of the part data and highlight the cell if necessary
            For Each myRow As DataGridViewRow In dgvPartData.Rows
                'It check if each part field value meets the mandatory check based on the key field mandatory flag
                Dim myKeyField As classKeyField = gMyKeyList.Search(myRow.Cells(0).FormattedValue.ToString)
                'If it is from DMIS key list field
                If myKeyField.Mandatory And myKeyField.WhereFrom = classKeyField.EnumWhereFromValues.PCD_DIM.ToString Then
                    'If certain part value is empty
                    If myRow.Cells(1).FormattedValue.ToString.Trim = "" Then
                        'Set the cell error message
                        myRow.Cells(1).ErrorText = gRM.GetString("sMandatoryField")
                        'Increase the error counter in the status bar
                        IncreaseErrorCount()
                    End If
                End If
            Next

        Finally
            'Sum the number of total errors in currenty form and shows it up in the CMM main form status bar
            UpdateErrorCounterOnStatusbar()
        End Try

    End Sub

#End Region

#Region "Private Functions"
    ''' <summary>Load QDAS data file</summary>
    ''' <param name="myLocXmlFileName">the xml file complete path</param>
    ''' <returns>True if QDAS data file can be loaded without exception error</returns>
    ''' <remarks>1. It deserializes the QDAS data from the xml file 
    ''' 2. If it could not find the same name of the KFieldSettings, it will ask user if it wants to apply the current
    ''' active KFieldSettings. Otherwise, it will cancel the current loading process.
    ''' If the name is found but the settings differ, it will ask user if it wants to replace the KFieldSettings of the QDAS data
    ''' with the current active KFieldSettings.
    ''' 
    ''' 3. If the current active interface settings in the Settings.xml database differ from the interface settings of the QDAS data,
    ''' it will ask user if it wants to apply the current active interface settings to the current QDAS data file.</remarks>
    Private Function LoadQdasDataFile(ByVal myLocXmlFileName As String) As Boolean
        ' Any exception, including one thrown by the grid fills, is logged with the file-not-found
        ' text and gives False. By then myQdasData already holds whatever deserialization
        ' returned.
        Try
            'Insert the qdas data from the selected file path
            myQdasData = classQdasData.XmlDeserializeQdasData(myLocXmlFileName)

            ' When deserialization returns Nothing, no prompt or fill happens and the grids keep
            ' their previous content.
            If Not myQdasData Is Nothing Then
                ' The flag turns True when a current setting is copied into the loaded data or the
                ' user accepts switching key field files, and it becomes the dirty state at the
                ' end. Choosing No in either Yes/No prompt keeps the file's own settings and
                ' leaves the flag unchanged. The name check below upper-cases the stored name, and
                ' ObjectCollection.Contains compares with Equals, so it matches only combo items
                ' stored in upper case.
                Dim blnCopyItemToQdasData As Boolean = False

                'First check if the current active KFieldSettings file matched with the KFieldSettings from QDAS data file 
                'Otherwise, prompt the user if it wants to replace the QDAS KFieldSettings with current active KFieldSettings
                'If user choose No to switch to the current active KFieldSettings, the system will discard this loaded debug QDAS file
                If KFieldSettingsToolComboBox.Items.Contains(myQdasData.KeyConfigFile.KeyConfigFileName.ToUpper) Then ' If QDAS data KFieldSettings name match with current active KFieldSettings item from database

                    'Set the current active KFieldSettings
                    SetActiveKFieldSettingFile(myQdasData.KeyConfigFile.KeyConfigFileName)

                    ' The current settings are read from the file of the same name in the Settings
                    ' folder under the visible data path, so the comparison is made against that
                    ' file's present content.
                    Dim myCurrentKFieldSettings As PcdQdas_ObjectLibrary.CollectionKeyFields = CollectionKeyFields.XmlDeserializeKeyFields(System.IO.Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", myQdasData.KeyConfigFile.KeyConfigFileName))

                    'If the current active KFieldSettings does not matched with QDAS KFieldSettings
                    If Not myCurrentKFieldSettings.Equals(myQdasData.KeyFieldSettings) Then
                        'Otherwise prompt the user if it wants to replace the QDAS KFieldSettings with current active KFieldSettings
                        If MessageBox.Show(gRM.GetString("UpdateQdasDataWithNewKFieldSettings"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            'Change the myQdasData key field to myCurrentKFieldSettings
                            myQdasData.KeyFieldSettings = myCurrentKFieldSettings
                            'Set the flag to True -->  Apply the current KFieldSettings to the debug QDAS data file
                            blnCopyItemToQdasData = True
                        End If
                    End If
                Else 'If QDAS data KFieldSettings name is obseleted in the database or modified by other editor
                    'Find out if the current KFieldSettings file does not matched
                    If MessageBox.Show(String.Format(gRM.GetString("sSwitchToCurrentKFieldFile"), myQdasData.KeyConfigFile.KeyConfigFileName.ToUpper, KFieldSettingsToolComboBox.Text.ToUpper),
                                        gRM.GetString("sQdasConfigurator"),
                                        MessageBoxButtons.OKCancel,
                                        MessageBoxIcon.Question) = DialogResult.Cancel Then
                        'If the user does not want to use current KFieldSettings file , return false  
                        Return False
                    End If

                    ' Cancel on the prompt above returns False before any grid is touched, though
                    ' myQdasData already holds the loaded file; Finally still re-enables the
                    ' grids.
                    blnCopyItemToQdasData = True    'If user wants to apply current key field settings to the debug QDAS, set the flag to True
                End If

                'Second check if the current active Interface settings matched with the Interface settings from QDAS data file 
                'Otherwise, prompt a Yes/No message box to the user to apply current active Interface settings or to keep the same interface setting from QDAS file

                'Retrieve the current interface setting (current active interface settings)
                Dim myInterfaceSettings As classQdasInterfaceSettings = classQdasInterfaceSettings.XmlDeserializeInterfaceSettings(System.IO.Path.Combine(FileManager.GetSystemVisibleDataPath(True), "Settings", "Settings.xml"))

                'If the current active interface settings
                If Not myInterfaceSettings.Equals(myQdasData.InterfaceSettings) Then
                    'Find out if the current Interface settings file does not matched
                    If MessageBox.Show(gRM.GetString("UpdateQdasDataWithDefaultInterfaceSettings"), gRM.GetString("sQdasConfigurator"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        'Change the myQdasData.InterfaceSetting to the debug QDAS data file
                        myQdasData.InterfaceSettings = myInterfaceSettings
                        'Set the flag to True --> instracts to apply the current Interface to the debug QDAS data file
                        blnCopyItemToQdasData = True 'Set the flag to True
                    End If
                End If

                'Update the current catalog from the debug QDAS data file
                UpdateCurrentCatalog()
                'Update the current KFieldSettings status bar and icon according to the current active KFieldSettings name
                ChangeKFieldSettingFile()

                'Loop through the part data values and copy to the data grid
                'Part data copied first before printing the dimensions
                'because CurrentProgram item #20 can display the measured units
                FillPartDataInDataGridView(myQdasData.PartData)
                'Fill the data into the DataGridViewer
                FillCharacteristicDataInDataGridView(myQdasData.CharacteristicsData)

                'Mark the file dirty if the current settings were applied to the QDAS data
                SetFileDirty(blnCopyItemToQdasData)

            Else
                Return False
            End If
            ' This is reached only when deserialization returned data and no exception was
            ' thrown.
            Return True

        Catch ex As Exception
            'Print out the debug information in the application log file
            gLogManager.Print("[Exception Error] Exception is thrown in LoadQdasFile in frmMain, Error Message:" & myLocXmlFileName & " " & gRM.GetString("sQdasDataFileDidNotExist"))
            Return False
        Finally
            'Unlock all the locked windows
            dgvPartData.Enabled = True
            ' This runs on every exit, including the Cancel return and exceptions, so the three
            ' grids are always enabled afterwards.
            dgvSubCatalogData.Enabled = True
            dgvCharacteristicsData.Enabled = True
        End Try
    End Function

#End Region

#Region "Public Function"
    ''' <summary>It collects the bitmap picture based on the given cmdtype and export sort type</summary>
    ''' <param name="cmdType">command type</param>
    ''' <param name="sortType">export sort type</param>
    ''' <returns>Bitmap photo of that given command type</returns>
    ''' <remarks></remarks>
    Public Function ConvertCmdTypeToPicture(ByVal cmdType As String, ByRef sortType As Integer) As Bitmap

        ' String.Contains is ordinal and case-sensitive, and it matches "FCF_" anywhere in the
        ' text. Option Compare Text does not affect it, but it does make the FCF Select Case below
        ' case-insensitive. A Nothing cmdType throws here. Every branch assigns both the bitmap
        ' and sortType, so the function never returns Nothing and the caller's sort number is
        ' always set.
        If Not cmdType.Contains("FCF_") Then
            ' Converting a String to OBTYPE goes through a numeric conversion, so cmdType must
            ' hold the enum's number as text. Text that is not numeric throws InvalidCastException
            ' instead of reaching Case Else, while an unknown number does fall to Case Else.
            Select Case CType(cmdType, OBTYPE)
                ' The sort number groups feature families rather than icons. Plain location types
                ' use 1 and true position types use 2, so DIMENSION_TRUE_X_LOCATION shows
                ' LOCATION_small yet sorts with true positions at 2. PARALLELISM and
                ' PERPENDICULARITY share 13 despite different icons.
                Case OBTYPE.DIMENSION_2D_ANGLE
                    ConvertCmdTypeToPicture = My.Resources.ANGLE_small
                    sortType = 3
                Case OBTYPE.DIMENSION_2D_DISTANCE
                    ConvertCmdTypeToPicture = My.Resources.DISTANCE_small
                    sortType = 4
                Case OBTYPE.DIMENSION_3D_ANGLE
                    ConvertCmdTypeToPicture = My.Resources.ANGLE_small
                    sortType = 3
                Case OBTYPE.DIMENSION_3D_DISTANCE
                    ConvertCmdTypeToPicture = My.Resources.DISTANCE_small
                    sortType = 4
                Case OBTYPE.DIMENSION_A_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_ANGULARITY
                    ConvertCmdTypeToPicture = My.Resources.ANGULARITY_small
                    sortType = 5
                Case OBTYPE.DIMENSION_CIRCULAR_RUNOUT
                    ConvertCmdTypeToPicture = My.Resources.RUNOUT_small
                    sortType = 6
                Case OBTYPE.DIMENSION_ROUNDNESS
                    ConvertCmdTypeToPicture = My.Resources.ROUNDNESS_small
                    sortType = 7
                Case OBTYPE.DIMENSION_COAXIALITY
                    ConvertCmdTypeToPicture = My.Resources.COAXIALITY_small
                    sortType = 8
                Case OBTYPE.DIMENSION_CONCENTRICITY
                    ConvertCmdTypeToPicture = My.Resources.CONCENTRICITY_small
                    sortType = 9
                Case OBTYPE.DIMENSION_CYLINDRICITY
                    ConvertCmdTypeToPicture = My.Resources.CYLINDRICITY_small
                    sortType = 10
                Case OBTYPE.DIMENSION_D_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 1
                Case OBTYPE.DIMENSION_FLATNESS
                    ConvertCmdTypeToPicture = My.Resources.FLATNESS_small
                    sortType = 11
                Case OBTYPE.DIMENSION_FLATNESS_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.FLATNESS_small
                    sortType = 11
                Case OBTYPE.DIMENSION_H_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_KEYIN
                    ConvertCmdTypeToPicture = My.Resources.KEYIN_small
                    sortType = 12
                Case OBTYPE.DIMENSION_L_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_PA_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_PARALLELISM
                    ConvertCmdTypeToPicture = My.Resources.PARALLELISM_small
                    sortType = 13
                Case OBTYPE.DIMENSION_PD_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_PERPENDICULARITY
                    ConvertCmdTypeToPicture = My.Resources.PERPENDICULARITY_small
                    sortType = 13
                Case OBTYPE.DIMENSION_PR_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_PROFILE_LINE
                    ConvertCmdTypeToPicture = My.Resources.PROFILE_LINE_small
                    sortType = 17
                Case OBTYPE.DIMENSION_PROFILE
                    ConvertCmdTypeToPicture = My.Resources.PROFILE_SURFACE_small
                    sortType = 18
                Case OBTYPE.DIMENSION_R_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.RADIUS_small
                    sortType = 1
                Case OBTYPE.DIMENSION_ROUNDNESS_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.ROUNDNESS_small
                    sortType = 7
                Case OBTYPE.DIMENSION_RS_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_RT_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_S_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_STRAIGHTNESS
                    ConvertCmdTypeToPicture = My.Resources.STRAIGHTNESS_small
                    sortType = 14
                Case OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.STRAIGHTNESS_small
                    sortType = 14
                Case OBTYPE.DIMENSION_SYMMETRY
                    ConvertCmdTypeToPicture = My.Resources.SYMMETRY_small
                    sortType = 15
                Case OBTYPE.DIMENSION_T_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_RUNOUT
                    ConvertCmdTypeToPicture = My.Resources.TOTAL_RUNOUT_small
                    sortType = 16
                Case OBTYPE.DIMENSION_TRUE_D1_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_D2_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_D3_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_DD_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_DF_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_DIAM_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_FLATNESS_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.FLATNESS_small
                    sortType = 11
                Case OBTYPE.DIMENSION_TRUE_LD_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_LF_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_PA_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_PR_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_ROUNDNESS_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.ROUNDNESS_small
                    sortType = 7
                Case OBTYPE.DIMENSION_TRUE_STRAIGHTNESS_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.STRAIGHTNESS_small
                    sortType = 14
                Case OBTYPE.DIMENSION_TRUE_WD_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_WF_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_X_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_Y_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 2
                Case OBTYPE.DIMENSION_TRUE_Z_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 2
                Case OBTYPE.DIMENSION_X_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_Y_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.DIMENSION_Z_LOCATION
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case OBTYPE.X_TEMPERATURE
                    ConvertCmdTypeToPicture = My.Resources.READTEMPERATURE_small
                    ' Temperature readings also sort with locations at 1.
                    sortType = 1
                Case OBTYPE.Y_TEMPERATURE
                    ConvertCmdTypeToPicture = My.Resources.READTEMPERATURE_small
                    sortType = 1
                Case OBTYPE.Z_TEMPERATURE
                    ConvertCmdTypeToPicture = My.Resources.READTEMPERATURE_small
                    sortType = 1
                Case OBTYPE.PART_TEMPERATURE
                    ConvertCmdTypeToPicture = My.Resources.READTEMPERATURE_small
                    sortType = 1
                ' Size commands show the diameter icon but sort with locations at 1, as D_LOCATION
                ' and R_LOCATION do.
                Case OBTYPE.ISO_SIZE_COMMAND
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 1
                Case OBTYPE.ASME_SIZE_COMMAND
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 1
                Case OBTYPE.DIMENSION_START_ROUGHNESS
                    ConvertCmdTypeToPicture = My.Resources.ROUGHNESS_small
                    sortType = 19
                Case OBTYPE.SECTION_2DRADIUS
                    ConvertCmdTypeToPicture = My.Resources.Section2DRadius_small
                    sortType = 20
                Case OBTYPE.GAGE_FEATURE
                    ConvertCmdTypeToPicture = My.Resources.CALIPER_small
                    sortType = 21
                Case Else
                    ' Any other numeric value shows the key-in icon and sorts at 12, the same as
                    ' DIMENSION_KEYIN.
                    ConvertCmdTypeToPicture = My.Resources.KEYIN_small
                    sortType = 12
            End Select
        Else
            ' The FCF values follow the same families as the enum cases: FCF_2 sorts with true
            ' positions (2), FCF_15 with surface profile (18) and FCF_16 with line profile (17).
            Select Case cmdType
                Case "FCF_1"
                    ConvertCmdTypeToPicture = My.Resources.LOCATION_small
                    sortType = 1
                Case "FCF_2"
                    ConvertCmdTypeToPicture = My.Resources.TRUEPOS_small     ' True Position FCF
                    sortType = 2
                Case "FCF_3"
                    ConvertCmdTypeToPicture = My.Resources.DISTANCE_small
                    sortType = 4
                Case "FCF_4"
                    ConvertCmdTypeToPicture = My.Resources.ANGLE_small
                    sortType = 3
                Case "FCF_5"
                    ConvertCmdTypeToPicture = My.Resources.CONCENTRICITY_small
                    sortType = 9
                Case "FCF_6"
                    ConvertCmdTypeToPicture = My.Resources.COAXIALITY_small
                    sortType = 8
                Case "FCF_7"
                    ConvertCmdTypeToPicture = My.Resources.ROUNDNESS_small
                    sortType = 7
                Case "FCF_8"
                    ConvertCmdTypeToPicture = My.Resources.CYLINDRICITY_small
                    sortType = 10
                Case "FCF_9"
                    ConvertCmdTypeToPicture = My.Resources.STRAIGHTNESS_small
                    sortType = 14
                Case "FCF_10"
                    ConvertCmdTypeToPicture = My.Resources.FLATNESS_small
                    sortType = 11
                Case "FCF_11"
                    ConvertCmdTypeToPicture = My.Resources.PERPENDICULARITY_small
                    sortType = 13
                Case "FCF_12"
                    ConvertCmdTypeToPicture = My.Resources.PARALLELISM_small
                    sortType = 13
                Case "FCF_13"
                    ConvertCmdTypeToPicture = My.Resources.TOTAL_RUNOUT_small
                    sortType = 16
                Case "FCF_14"
                    ConvertCmdTypeToPicture = My.Resources.RUNOUT_small
                    sortType = 6
                Case "FCF_15"
                    ConvertCmdTypeToPicture = My.Resources.PROFILE_SURFACE_small
                    sortType = 18
                Case "FCF_16"
                    ConvertCmdTypeToPicture = My.Resources.PROFILE_LINE_small
                    sortType = 17
                Case "FCF_17"
                    ConvertCmdTypeToPicture = My.Resources.ANGULARITY_small
                    sortType = 5
                Case "FCF_18"
                    ConvertCmdTypeToPicture = My.Resources.SYMMETRY_small
                    sortType = 15
                Case "FCF_19"
                    ConvertCmdTypeToPicture = My.Resources.KEYIN_small
                    sortType = 12
                Case "FCF_20"
                    ConvertCmdTypeToPicture = My.Resources.RADIUS_small
                    sortType = 1
                Case "FCF_21"
                    ConvertCmdTypeToPicture = My.Resources.DIAMETER11_small
                    sortType = 1
                ' FCF_ text outside FCF_1 to FCF_21, such as FCF_22, falls back to key-in with 12.
                Case Else
                    ConvertCmdTypeToPicture = My.Resources.KEYIN_small
                    sortType = 12
            End Select
        End If

    End Function

#End Region

End Class
