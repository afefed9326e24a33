' Two kinds of work for the main form live here: checking that the PCDLRN automation server is
' running and reading the active part program's name, and context-menu handlers that rewrite
' values in one column of dgvCharacteristicsData. The running check first looks for the
' application's top-level window with FindWindow, and only then attaches through COM GetObject,
' optionally comparing the version. Each menu handler locks the window, shows the wait cursor and
' sizes the progress bar, then writes the cells. It runs each changed cell through
' verifySingleCellValueChangeForCharData with its old text, marks the file dirty, and resets the
' UI in Finally. myMouseLocation must already hold the right-clicked cell. Option Compare Text
' makes every "=" string comparison here case-insensitive, including column-name checks.
Option Compare Text
Option Explicit On

Imports BriveLix

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Definitions"

#End Region

#Region "Pcdmis"

    ''' <summary>
    ''' Never returns False: it either returns True or throws. A missing window or a version
    ''' mismatch raises an exception with a localized message, so callers treat the exception as the
    ''' "not running" result.
    ''' </summary>
    Private Overloads Shared Function IsPcdmisLaunched(Optional ByVal versionString As String = "") As Boolean
        Dim windowClassName As String = "CytaVikIncPC-DMISWndClass"
        Dim windowTitle As String = Nothing
        Dim myRect As IntPtr        'a received window handle to the PC - DMIS window
        ' With a Nothing title, FindWindow matches any window of that class and returns
        ' IntPtr.Zero when none exists.
        myRect = FindWindow(windowClassName, windowTitle)
        If myRect.Equals(IntPtr.Zero) Then
            Dim vstring As String = "PC-DMIS"
            ' With a version given, the version is shown in parentheses after the application
            ' label so the error names the expected version.
            If Not String.IsNullOrEmpty(versionString) Then
                vstring = String.Format("PC-DMIS ({0})", versionString)
            End If
            Throw New Exception("IsPcdmisLaunched: " & String.Format(gRM.GetString("sPcdmisOpenError"), vstring))
        End If
        If Not String.IsNullOrEmpty(versionString) Then
            Dim pcdlrnInterface As PCDLRN.Application
            Try
                ' GetObject with an empty path attaches to an already running instance instead of
                ' starting one. The original COM error is dropped and replaced by the localized
                ' message.
                pcdlrnInterface = CType(GetObject("", "PCDLRN.Application"), PCDLRN.Application)
            Catch ex As Exception
                Throw New Exception("IsPcdmisLaunched: " & gRM.GetString("sFailedToConnectPcdmis"))
            End Try
            ' Because of Option Compare Text, this version match ignores letter case.
            If Not pcdlrnInterface.VersionString = versionString Then
                Throw New Exception("IsPcdmisLaunched: " & String.Format(gRM.GetString("sPcdmisVersionNotFound"), versionString))
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when at least one part program is open. Every other outcome arrives as an
    ''' exception, either from IsPcdmisLaunched or from the count check below.
    ''' </summary>
    Private Shared Function IsPartProgramReadyToRead(Optional ByVal versionString As String = "") As Boolean
        Try
            If IsPcdmisLaunched(versionString) Then
                Dim pcdlrnInterface As PCDLRN.Application
                Try
                    ' A fresh attach is needed because IsPcdmisLaunched returns only a Boolean,
                    ' not the interface it used.
                    pcdlrnInterface = CType(GetObject("", "PCDLRN.Application"), PCDLRN.Application)
                Catch ex As Exception
                    Throw New Exception("IsPartProgramReadyToRead: " & gRM.GetString("sFailedToConnectPcdmis"))
                End Try
                If pcdlrnInterface.PartPrograms.Count < 1 Then Throw New Exception("IsPartProgramReadyToRead: " & gRM.GetString("sNoRoutineOpened"))
                Return pcdlrnInterface.PartPrograms.Count > 0
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the active part program's full path, or an empty string when the application has
    ''' programs open but none active. The version check uses FileManager.VersionString, so a
    ''' running instance of a different version throws here.
    ''' </summary>
    Private Shared Function GetActivePartProgramFileName() As String
        Dim fileName As String = String.Empty
        Try
            If IsPartProgramReadyToRead(PcdQdas_ObjectLibrary.FileManager.VersionString) Then
                Dim pcdlrnInterface As PCDLRN.Application = CType(GetObject("", "PCDLRN.Application"), PCDLRN.Application)
                Dim activePartProgram As PCDLRN.PartProgram = pcdlrnInterface.ActivePartProgram
                If Not activePartProgram Is Nothing Then
                    fileName = activePartProgram.FullName
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return fileName
    End Function


    ''' <summary>
    ''' Cuts the last three characters off the name and appends "QdasData.xml", keeping the dot. For
    ''' example, "C:\p\part.PRG" becomes "C:\p\part.QdasData.xml". A blank or whitespace name
    ''' returns an empty string. A non-blank name shorter than three characters makes Substring
    ''' throw.
    ''' </summary>
    Private Shared Function CreateQdasDataFileName(ByVal partProgramName As String)
        Dim qdasFileName As String = String.Empty
        If partProgramName.Trim = String.Empty Then Return qdasFileName
        qdasFileName = partProgramName.Substring(0, partProgramName.Length - 3) & "QdasData.xml"
        Return qdasFileName
    End Function

#End Region

#Region "Auto-Rule Functions"

    ''' <summary>
    ''' Copies the clicked cell's text into the same column of every row, the clicked row included.
    ''' In the FileNumber column, every row then belongs to one file, so OrderInFile is renumbered
    ''' by row position. For example, four rows get orders 1, 2, 3 and 4.
    ''' </summary>
    Private Sub dgvContext_TextCol_ValueForAll_Click(sender As Object, e As EventArgs) Handles menuForAll.Click

        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor
            ' Maximum equals the row count because the loop steps once per row. With no rows the
            ' loop does not run and the bar stays at zero.
            MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count
            ' Enforce progress bar range
            MyProgressBar.Value = 0
            ' Start from 0
            MyProgressBar.Visible = True

            ' FormattedValue is read, so the displayed text is what gets written into each cell's
            ' Value.
            Dim originalValue As String = CStr(dgvCharacteristicsData.Rows(myMouseLocation.RowIndex).Cells(myMouseLocation.ColumnIndex).FormattedValue)
            Dim myColumnIndex As Integer = myMouseLocation.ColumnIndex

            For nextRow As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
                MyProgressBar.Value += 1
                ' Example: at step 3 of 8 this gives 37.5, which CInt rounds to 38.
                Dim percentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                UpdateStatusMessage(gRM.GetString("sSettingValueForAll") & " (" & percentage.ToString & "%)...")
                ' The old text is captured before the overwrite so the verifier can compare it
                ' with the new value.
                Dim previousValue As String = dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).FormattedValue.ToString

                If dgvCharacteristicsData.Columns(myColumnIndex).Name = "FileNumber" Then
                    dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).Value = originalValue
                    dgvCharacteristicsData.Rows(nextRow).Cells("OrderInFile").Value = nextRow + 1
                Else
                    dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).Value = originalValue
                End If

                ' The verifier runs for every row, even where the value did not actually change.
                verifySingleCellValueChangeForCharData(nextRow, myColumnIndex, previousValue)
            Next

            ' Lets pending paint and input messages run before the duplicate scan.
            Application.DoEvents()

            ' The K2001 duplicate scan runs once after all rows are written, not once per cell,
            ' because a single pass sees the final column.
            If gValidateManualInput AndAlso dgvCharacteristicsData.Columns(myColumnIndex).Name = "K2001" Then
                VerifyDuplicationsForK2001()
            End If

            SetFileDirty(True)
            UpdateErrorCounterOnStatusbar()

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContext_TextCol_ValueForAll.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "dgvContext_TextCol_ValueForAll_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub

    ''' <summary>
    ''' Copies the clicked cell's value only into selected cells of the same column. It skips the
    ''' clicked row and rows that already hold that value. For FileNumber, each moved row goes to
    ''' the end of the target file's order, and the gap it leaves in its old file is closed.
    ''' </summary>
    Private Sub dgvContext_TextCol_ValueForAllMarked_Click(sender As Object, e As EventArgs) Handles menuForAllMarked.Click

        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor
            MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count
            ' Enforce progress bar range
            MyProgressBar.Value = 0
            ' Start from 0
            MyProgressBar.Visible = True

            ' Value is read here, unlike FormattedValue in the other handlers. The count below
            ' compares each row's FormattedValue against this text.
            Dim originalValue As String = CStr(dgvCharacteristicsData.Rows(myMouseLocation.RowIndex).Cells(myMouseLocation.ColumnIndex).Value)
            Dim myColumnName As String = dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name
            Dim myColumnIndex As Integer = myMouseLocation.ColumnIndex

            ' Counts the rows already in the target file, so moved rows are numbered after them.
            ' For example, a target with 3 rows gives two moved rows OrderInFile 4 and 5.
            Dim tmpNewFileNumber As Integer = 0
            If myColumnName = "FileNumber" Then
                For nextRow As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
                    If dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).FormattedValue.ToString = originalValue Then
                        tmpNewFileNumber += 1
                    End If
                Next
            End If

            For nextRow As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
                ' The bar steps for skipped rows too, so it still ends at 100%.
                MyProgressBar.Value += 1
                Dim percentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                UpdateStatusMessage(gRM.GetString("sSettingValueForAllMarked") & " (" & percentage.ToString & "%)...")
                Dim previousValue As String = dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).FormattedValue.ToString
                ' Tests whether this cell is selected, not the whole row, so a cell selection in
                ' the clicked column is enough.
                If Not dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).Selected Then Continue For
                If nextRow = myMouseLocation.RowIndex Then Continue For       'skip the current row
                'No pont in replacing 'abc' with 'abc'
                If previousValue = originalValue Then Continue For

                If myColumnName = "FileNumber" Then
                    ' The row's place in its old file is kept so that later rows of that file can
                    ' be shifted down.
                    Dim oldOrderInFile As Integer = CInt(dgvCharacteristicsData.Rows(nextRow).Cells("OrderInFile").Value)

                    dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).Value = originalValue
                    dgvCharacteristicsData.Rows(nextRow).Cells("OrderInFile").Value = tmpNewFileNumber + 1
                    tmpNewFileNumber += 1

                    ' This closes the gap in the old file. Rows whose value still equals
                    ' previousValue and whose order was above the moved row's order drop by one.
                    ' For example, old orders 1 to 5 with order 2 moved leave 3, 4, 5 as 2, 3, 4.
                    For cntFileNumber As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
                        If Not dgvCharacteristicsData.Rows(cntFileNumber).Cells(myColumnIndex).Value = previousValue Then Continue For
                        Dim orderInFile As Integer = CInt(dgvCharacteristicsData.Rows(cntFileNumber).Cells("OrderInFile").Value)
                        If orderInFile > oldOrderInFile Then
                            'we need to substract 1 off of it...
                            dgvCharacteristicsData.Rows(cntFileNumber).Cells("OrderInFile").Value = orderInFile - 1
                        End If
                    Next
                Else
                    dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).Value = originalValue
                End If

                ' Only rows that actually changed reach the verifier, because of the skips above.
                verifySingleCellValueChangeForCharData(nextRow, myColumnIndex, previousValue)
            Next

            Application.DoEvents()

            ' One duplicate scan covers all the K2001 cells changed in the loop.
            If gValidateManualInput AndAlso myColumnName = "K2001" Then
                VerifyDuplicationsForK2001()
            End If

            SetFileDirty(True)
            UpdateErrorCounterOnStatusbar()

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContext_TextCol_ValueForAllMarked.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "dgvContext_TextCol_ValueForAllMarked_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub


    ''' <summary>
    ''' Fills only cells whose displayed text is empty, and only those cells reach the verifier. The
    ''' file is still marked dirty when no cell was empty.
    ''' </summary>
    Private Sub dgvContext_TextCol_ValueForAllEmpty_Click(sender As Object, e As EventArgs) Handles menuForAllEmpty.Click
        Dim originalValue As String
        Dim previousValue As String

        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor
            MyProgressBar.Maximum = dgvCharacteristicsData.Rows.Count
            ' Enforce progress bar range
            MyProgressBar.Value = 0
            ' Start from 0
            MyProgressBar.Visible = True

            originalValue = CStr(dgvCharacteristicsData.Rows(myMouseLocation.RowIndex).Cells(myMouseLocation.ColumnIndex).Value)
            Dim myColumnIndex As Integer = myMouseLocation.ColumnIndex

            For nextRow As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
                MyProgressBar.Value += 1
                Dim percentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
                UpdateStatusMessage(gRM.GetString("sSettingValueForAllEmpty") & " (" & percentage.ToString & "%)...")
                previousValue = dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).FormattedValue.ToString

                ' Blank-looking cells are chosen by their formatted text, so a cell with a value
                ' that displays as empty is also overwritten.
                If dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).FormattedValue = "" Then
                    dgvCharacteristicsData.Rows(nextRow).Cells(myColumnIndex).Value = originalValue
                    verifySingleCellValueChangeForCharData(nextRow, myColumnIndex, previousValue)
                End If
            Next

            Application.DoEvents()

            If gValidateManualInput AndAlso dgvCharacteristicsData.Columns(myColumnIndex).Name = "K2001" Then
                VerifyDuplicationsForK2001()
            End If

            SetFileDirty(True)
            UpdateErrorCounterOnStatusbar()

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContext_TextCol_ValueForAllEmpty.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "dgvContext_TextCol_ValueForAllEmpty_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub

    ''' <summary>
    ''' For each fully selected row, K2001 takes the row's PcdId text. The progress bar is not set
    ''' up here: the caller must set Maximum to SelectedRows.Count first, because the bar steps once
    ''' per selected row.
    ''' </summary>
    Private Sub ApplyDefaultRuleForK2001()
        Dim previousValue As String
        For myRowIndex As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
            If Not dgvCharacteristicsData.Rows(myRowIndex).Selected Then
                Continue For
            End If

            MyProgressBar.Value += 1
            Dim percentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
            UpdateStatusMessage(gRM.GetString("sApplyingDefaultRuleForK2001") & " (" & percentage.ToString & "%)...")
            Dim updatedK2001 As String = dgvCharacteristicsData.Rows(myRowIndex).Cells("PcdId").FormattedValue.ToString
            Dim myCell As DataGridViewCell = dgvCharacteristicsData.Rows(myRowIndex).Cells("K2001")
            ' The old K2001 text is passed to the verifier so it can check the change against the
            ' earlier value.
            previousValue = myCell.FormattedValue.ToString
            myCell.Value = updatedK2001
            verifySingleCellValueChangeForCharData(myCell.RowIndex, myCell.ColumnIndex, previousValue)
        Next

        Application.DoEvents()

        ' One duplicate scan after the loop covers every row the rule rewrote.
        If gValidateManualInput Then VerifyDuplicationsForK2001()

        SetFileDirty(True)

    End Sub

    ''' <summary>
    ''' Joins PcdId and the features with dots, but only when the non-empty features form a prefix
    ''' Feat1, Feat1+Feat2 or all three. For example, "D1" with "X", "Y", "" gives "D1.X.Y". An
    ''' empty Feat1, or a gap such as Feat1 and Feat3 without Feat2, gives an empty string.
    ''' </summary>
    Private Function CreateK2002String(charData As PcdQdas_ObjectLibrary.classCharacteristicData) As String
        Dim result As String = String.Empty
        If Not charData.Feat1 = "" And Not charData.Feat2 = "" And Not charData.Feat3 = "" Then
            result = charData.PcdId & "." & charData.Feat1 & "." & charData.Feat2 & "." & charData.Feat3
        ElseIf Not charData.Feat1 = "" And Not charData.Feat2 = "" And charData.Feat3 = "" Then
            result = charData.PcdId & "." & charData.Feat1 & "." & charData.Feat2
        ElseIf Not charData.Feat1 = "" And charData.Feat2 = "" And charData.Feat3 = "" Then
            result = charData.PcdId & "." & charData.Feat1
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads each selected row's Tag as its characteristic data. Rows with an empty result keep
    ''' their old K2002. Unlike the K2001 rule, no verifier call or duplicate scan follows.
    ''' </summary>
    Private Sub ApplyDefaultRuleForK2002()
        For myRowIndex As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
            If Not dgvCharacteristicsData.Rows(myRowIndex).Selected Then
                Continue For
            End If

            MyProgressBar.Value += 1
            Dim percentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
            UpdateStatusMessage(gRM.GetString("sApplyingDefaultRuleForK2002") & " (" & percentage.ToString & "%)...")
            Dim myCharData As PcdQdas_ObjectLibrary.classCharacteristicData = CType(dgvCharacteristicsData.Rows(myRowIndex).Tag, PcdQdas_ObjectLibrary.classCharacteristicData)
            Dim k2002String As String = CreateK2002String(myCharData)

            If Not k2002String = String.Empty Then
                dgvCharacteristicsData.Rows(myRowIndex).Cells("K2002").Value = k2002String
            End If

        Next

        Application.DoEvents()

        SetFileDirty(True)

    End Sub

    ''' <summary>
    ''' Dispatches on the clicked column's name; any column other than K2001 or K2002 does nothing.
    ''' </summary>
    Private Sub dgvContext_TextCol_ApplyDefaultRule_Click(sender As Object, e As EventArgs) Handles menuDefaultRule.Click
        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor
            ' Uses SelectedRows.Count because the rule methods step the bar only on selected rows.
            MyProgressBar.Maximum = dgvCharacteristicsData.SelectedRows.Count
            ' Enforce progress bar range
            MyProgressBar.Value = 0
            ' Start from 0
            MyProgressBar.Visible = True

            If dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2001" Then
                ApplyDefaultRuleForK2001()
            ElseIf dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2002" Then
                ApplyDefaultRuleForK2002()
            End If

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContext_TextCol_ApplyDefaultRule.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "dgvContext_TextCol_ApplyDefaultRule_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try

    End Sub


    ''' <summary>
    ''' The window title is refreshed at once so it always shows the current dirty state.
    ''' </summary>
    Public Sub SetFileDirty(isDirty As Boolean)
        isFileDirty = isDirty
        UpdateWindowsTitle()
    End Sub

    ''' <summary>
    ''' Takes the PcdId text up to its last dot. For example, "DIM12.X" gives "DIM12". Rows created
    ''' from an FCF command use Feat1 instead. The PcdId is still cut first, so its text needs a
    ''' dot, or Substring throws.
    ''' </summary>
    Private Function GetDimensionID(row As DataGridViewRow) As String
        Dim pcdIdText As String = row.Cells("PcdId").FormattedValue.ToString
        Dim dimensionID As String = pcdIdText.Substring(0, pcdIdText.LastIndexOf(".", System.StringComparison.Ordinal))
        Dim charData As PcdQdas_ObjectLibrary.classCharacteristicData = CType(row.Tag, PcdQdas_ObjectLibrary.classCharacteristicData)
        If charData.FromFCFCommand Then dimensionID = charData.Feat1
        Return dimensionID
    End Function

    ''' <summary>
    ''' The row's Tag must hold a classCharacteristicData; the cast fails for any other object.
    ''' </summary>
    Private Function GetCharacteristicType(row As DataGridViewRow) As PcdQdas_ObjectLibrary.CharacteristicTypeEnum
        Dim charData As PcdQdas_ObjectLibrary.classCharacteristicData = CType(row.Tag, PcdQdas_ObjectLibrary.classCharacteristicData)
        Return charData.CharacteristicType
    End Function

    ''' <summary>
    ''' Each selected row's K2001 becomes the first 10 characters of its dimension ID. For example,
    ''' "ABCDEFGHIJKL" gives "ABCDEFGHIJ". That value and the row's characteristic type are handed
    ''' to UpdateCharacteristicType. IDs shorter than 10 characters clear K2001.
    ''' </summary>
    Private Sub ApplyGmRuleForK2001()

        For myRowIndex As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
            If Not dgvCharacteristicsData.Rows(myRowIndex).Selected Then
                Continue For
            End If

            MyProgressBar.Value += 1
            Dim percentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
            UpdateStatusMessage(gRM.GetString("sApplyingGMRuleForK2001") & " (" & percentage.ToString & "%)...")
            Dim dimensionId As String = GetDimensionID(dgvCharacteristicsData.Rows(myRowIndex))

            Dim characteristicType As PcdQdas_ObjectLibrary.CharacteristicTypeEnum = GetCharacteristicType(dgvCharacteristicsData.Rows(myRowIndex))

            Dim newK2001Value As String = String.Empty
            If dimensionId.Length >= 10 Then
                newK2001Value = dimensionId.Substring(0, 10)
                Dim ccgNew As New PcdQdas_ObjectLibrary.CharacteristicCodeGenerator
                ccgNew.UpdateCharacteristicType(characteristicType, newK2001Value)
            End If

            Dim myCell As DataGridViewCell = dgvCharacteristicsData.Rows(myRowIndex).Cells("K2001")
            Dim previousValue As String = myCell.FormattedValue.ToString
            myCell.Value = newK2001Value
            verifySingleCellValueChangeForCharData(myCell.RowIndex, myCell.ColumnIndex, previousValue)
        Next

        Application.DoEvents()

        ' The duplicate scan runs once after the loop, and only when manual-input validation is
        ' on.
        If gValidateManualInput Then VerifyDuplicationsForK2001()

        SetFileDirty(True)

    End Sub

    ''' <summary>
    ''' Builds K2002 only for dimension IDs of at least 12 characters with an underscore as the 11th
    ''' character. Any other ID sets K2002 to empty.
    ''' </summary>
    Private Sub ApplyGmRuleForK2002()

        For myRowIndex As Integer = 0 To dgvCharacteristicsData.Rows.Count - 1
            If Not dgvCharacteristicsData.Rows(myRowIndex).Selected Then
                Continue For
            End If

            MyProgressBar.Value += 1
            Dim percentage As Integer = CInt(MyProgressBar.Value / MyProgressBar.Maximum * 100)
            UpdateStatusMessage(gRM.GetString("sApplyingGMRuleForK2002") & " (" & percentage.ToString & "%)...")
            Dim dimensionId As String = GetDimensionID(dgvCharacteristicsData.Rows(myRowIndex))
            Dim featureDescription As String = String.Empty
            If (dimensionId.Length >= 12) AndAlso (dimensionId.Chars(10) = "_") Then
                Dim ccgNew As New PcdQdas_ObjectLibrary.CharacteristicCodeGenerator
                ' Example: for "X1234YYYYY_5", the lookup key is "X1234" and the first number is
                ' "1234Y", taken from indices 1 to 5. The second number is "5", taken from index
                ' 11 onward. The result is the looked-up description followed by " 1234Y 5".
                Dim k2001String As String = dimensionId.Substring(0, 5)
                featureDescription = ccgNew.GetFeatureDescription(k2001String)
                Dim k2001Number As String = dimensionId.Substring(1, 5).Replace("_", " ").Trim
                Dim k2002Number As String = dimensionId.Substring(11).Replace("_", " ").Trim
                featureDescription = featureDescription & " " & k2001Number & " " & k2002Number
            End If
            dgvCharacteristicsData.Rows(myRowIndex).Cells("K2002").Value = featureDescription
        Next

        Application.DoEvents()

        SetFileDirty(True)

    End Sub

    ''' <summary>
    ''' Works like the default-rule handler but calls the GM rules. The bar is again sized to
    ''' SelectedRows.Count for the same reason.
    ''' </summary>
    Private Sub dgvContext_TextCol_ApplyGMRule_Click(sender As Object, e As EventArgs) Handles menuGMRule.Click
        Try
            LockDownMainWindow()
            Me.Cursor = Cursors.WaitCursor
            MyProgressBar.Maximum = dgvCharacteristicsData.SelectedRows.Count
            ' Enforce progress bar range
            MyProgressBar.Value = 0
            ' Start from 0
            MyProgressBar.Visible = True

            If dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2001" Then
                ApplyGmRuleForK2001()
            ElseIf dgvCharacteristicsData.Columns(myMouseLocation.ColumnIndex).Name = "K2002" Then
                ApplyGmRuleForK2002()
            End If

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in dgvContext_TextCol_ApplyGMRule.Click event of frmMain, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "dgvContext_TextCol_ApplyGMRule_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            UpdateStatusMessage("")
            MyProgressBar.Value = 0
            MyProgressBar.Visible = False
            Me.Cursor = Cursors.Default
            UnlockMainWindow()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new part data object from dgvPartData, reading the key from the first column and
    ''' the trimmed value from the second. A row is skipped when its value is blank or when
    ''' gMyKeyList.Search reports a False Status for the key. Because "Or" evaluates both sides, the
    ''' key search runs even for blank values.
    ''' </summary>
    Private Function ReadPartDataFromDataGridView() As PcdQdas_ObjectLibrary.classPartData
        Dim myPartData As New PcdQdas_ObjectLibrary.classPartData
        For Each myRow As DataGridViewRow In dgvPartData.Rows
            Dim qdasKey As String = CStr(myRow.Cells(0).FormattedValue)
            Dim qdasValue As String = CStr(myRow.Cells(1).FormattedValue).Trim
            If Not (String.IsNullOrEmpty(qdasValue) Or Not gMyKeyList.Search(qdasKey).Status) Then
                myPartData.SetPropertyValue(qdasKey, qdasValue)
            End If
        Next
        Return myPartData
    End Function

#End Region

End Class
