' Lets the user set the default, minimum and maximum of five characteristic keys for each study
' type, and stores them as one XML file per study. On load, the list box is filled with up to nine
' study types and its first item is selected, which fires the selection handler. That handler
' saves the grid of the previously shown study under lastSelectedItem and rebuilds the five rows.
' It then fills them from the study's saved XML file or, when there is none, from defaults
' supplied by classStudy. Rows are either fixed (read-only, gray) or editable (AntiqueWhite), and
' that state is written back as the Fix flag. Option Compare Text makes the = and Select Case
' string comparisons in this class case-insensitive.
Option Compare Text
Imports System.IO
Imports PcdQdas_ObjectLibrary

Public Class frmStudySettings
    ''' <summary>
    ''' Holders reused on every save: each save overwrites their Def, Min, Max and Fix and attaches
    ''' these same instances to a new classStudyKeySettings.
    ''' </summary>
    Private ReadOnly myKeyValuesK2205 As New classKeyValues
    Private ReadOnly myKeyValuesK2213 As New classKeyValues
    Private ReadOnly myKeyValuesK2220 As New classKeyValues
    Private ReadOnly myKeyValuesK2221 As New classKeyValues
    Private ReadOnly myKeyValuesK2222 As New classKeyValues
    ''' <summary>
    ''' Study type whose values the grid currently shows. It is empty until the first selection is
    ''' handled, and SaveValuesToXml uses it as the file name, so a save targets the study that was
    ''' loaded, not the newly selected one.
    ''' </summary>
    Private lastSelectedItem As String = ""

    Private Sub InitializeHelpProvider()
        ' The help topic is a page appended to the base help location supplied by frmMain.
        HelpProviderStudySetup.HelpNamespace = frmMain.GetHelpUrlString() + "Setting_Up_Study_Options.htm"
        HelpProviderStudySetup.SetHelpNavigator(Me, HelpNavigator.Topic)
    End Sub

    Private Sub InitializeUiFont()
        ' Only the simplified Chinese UI swaps fonts; every other language keeps the designer
        ' fonts.
        If gsLanguage = "zh-HANS" Then
            grpStudyName.Font = New Font("Microsoft YaHei", 9)
            lstStudyName.Font = New Font("Microsoft YaHei", 9)
            grpKeySettings.Font = New Font("Microsoft YaHei", 9)
            lblK2202.Font = New Font("Microsoft YaHei", 9)
            txtK2202.Font = New Font("Microsoft YaHei", 9)
            DataGridViewStudySetting.Font = New Font("Microsoft YaHei", 9)
            btnOK.Font = New Font("Microsoft YaHei", 9)
            btnCancel.Font = New Font("Microsoft YaHei", 9)
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmStudySettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeHelpProvider()
        InitializeUiFont()
        ' Must run last, because selecting the first list item builds and fills the grid through
        ' the selection handler.
        InitializeListBox()
    End Sub

    Private Sub InitializeListBox()
        Try
            lstStudyName.Items.Clear()
            ' Only the names in this condition are offered, and only if the enum defines them; the
            ' list order follows Enum.GetNames, not the order written here.
            For Each studyType As String In [Enum].GetNames(GetType(classStudy.EnumStudyTypes))
                If studyType = "Type1" _
                    Or studyType = "Type2" _
                    Or studyType = "Type3" _
                    Or studyType = "ProcessCapability" _
                    Or studyType = "ToolChange" _
                    Or studyType = "ColdStartTest" _
                    Or studyType = "SpecialStudy" _
                    Or studyType = "PreRunTest1Part" _
                    Or studyType = "PreRunTest5Parts" Then _
                    lstStudyName.Items.Add(studyType)
            Next
            ' Setting the index raises SelectedIndexChanged, which performs the first grid load;
            ' with no matching names the grid is never built.
            If (lstStudyName.Items.Count > 0) Then
                lstStudyName.SelectedIndex = 0
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in InitializeListBox in frmStudySettings, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "InitializeListBox", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch for each selected study, so no read-only flags or colors
    ''' carry over from the previous study.
    ''' </summary>
    Private Sub InitializeDataGrid()
        Try
            txtK2202.Text = ""
            DataGridViewStudySetting.Rows.Clear()
            DataGridViewStudySetting.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            DataGridViewStudySetting.Columns("colKey").Width = 100
            DataGridViewStudySetting.Columns("colDef").Width = 160
            DataGridViewStudySetting.Columns("colMin").Width = 160
            DataGridViewStudySetting.Columns("colMax").Width = 160
            ' Rows are added in this fixed order, and SetDefaultValues and SaveValuesToXml address
            ' them by index 0 to 4, so reordering here changes which key they read and write.
            CreateRowForDataGrid("K2205")
            CreateRowForDataGrid("K2213")
            CreateRowForDataGrid("K2220")
            CreateRowForDataGrid("K2221")
            CreateRowForDataGrid("K2222")
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in InitializeComboBox in frmStudySettings, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "InitializeDataGrid", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one row of four text cells. The first is the key name, read-only and gray, with its
    ''' resource string as tooltip; the next three are empty value cells that the rest of the form
    ''' reads as default, minimum and maximum by index 1, 2 and 3.
    ''' </summary>
    Private Sub CreateRowForDataGrid(ByVal key As String)
        Dim iRow As New DataGridViewRow()
        Dim tbCKey As New DataGridViewTextBoxCell()
        Dim tbCDef As New DataGridViewTextBoxCell()
        Dim tbCMin As New DataGridViewTextBoxCell()
        Dim tbCMax As New DataGridViewTextBoxCell()
        Try
            tbCKey.Value = key
            tbCKey.ToolTipText = gRM.GetString(key)
            tbCKey.Style.BackColor = Color.LightGray
            iRow.Cells.Add(tbCKey)
            iRow.Cells(0).ReadOnly = True
            iRow.Cells.Add(tbCMax)
            iRow.Cells.Add(tbCDef)
            iRow.Cells.Add(tbCMin)
            DataGridViewStudySetting.Rows.Add(iRow)
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in CreateRowForDataGrid in frmStudySettings, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "CreateRowForDataGrid", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for Settings\&lt;studyType&gt;.StudySettings.xml under the visible data path, e.g.
    ''' Type1.StudySettings.xml for "Type1". Returns True and replaces studyKeySettings only when
    ''' the file exists and deserializes. A missing file or any exception returns False, and the
    ''' caller then falls back to SetDefaultValues.
    ''' </summary>
    Private Function GetKeySettingsForStudyType(ByVal studyType As String,
                                                ByRef studyKeySettings As classStudyKeySettings) As Boolean
        Try
            Dim filePath As String
            filePath = Path.Combine(FileManager.GetSystemVisibleDataPath(True),
                        "Settings", studyType + ".StudySettings.xml")
            If My.Computer.FileSystem.FileExists(filePath) Then
                studyKeySettings = classStudyKeySettings.XmlDeserializeStudyKeySettings(filePath)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in GetKeySettingsForStudyType in frmStudySettings, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "GetKeySettingsForStudyType", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the grid for a study that has no saved file, using the per-key strings that classStudy
    ''' returns through the ByRef arguments. Expects InitializeDataGrid to have created rows 0 to 4
    ''' first. A key given as "X" or empty becomes editable with three blank AntiqueWhite cells. Any
    ''' other value is fixed: the row turns gray and read-only and that value fills default, minimum
    ''' and maximum alike, e.g. K2213 = "3" gives 3/3/3 locked, which SaveValuesToXml later stores
    ''' with Fix = True.
    ''' </summary>
    Private Sub SetDefaultValues(ByVal studyType As classStudy.EnumStudyTypes)
        Try
            Dim K2202 As String = ""
            Dim K2205 As String = ""
            Dim K2213 As String = ""
            Dim K2220 As String = ""
            Dim K2221 As String = ""
            Dim K2222 As String = ""
            classStudy.subSetCharacteristicDataForStudies(studyType, K2202, K2205, K2213, K2220, K2221, K2222)
            ' K2202 is shown for information only and is never editable in this form.
            txtK2202.BackColor = Color.LightGray
            txtK2202.ReadOnly = True
            txtK2202.Text = K2202
            ' Under Option Compare Text a lowercase "x" also counts as editable; the blanked value
            ' is what the three cells receive below.
            If K2205 = "X" Or K2205 = "" Then
                K2205 = ""
                DataGridViewStudySetting.Rows(0).DefaultCellStyle.BackColor = Color.AntiqueWhite
                DataGridViewStudySetting.Rows(0).Cells(1).ReadOnly = False
                DataGridViewStudySetting.Rows(0).Cells(2).ReadOnly = False
                DataGridViewStudySetting.Rows(0).Cells(3).ReadOnly = False
            Else
                DataGridViewStudySetting.Rows(0).DefaultCellStyle.BackColor = Color.LightGray
                DataGridViewStudySetting.Rows(0).ReadOnly = True
            End If
            ' Each assignment raises CellValueChanged; three equal values always pass its range
            ' checks.
            DataGridViewStudySetting.Rows(0).Cells(1).Value = K2205
            DataGridViewStudySetting.Rows(0).Cells(2).Value = K2205
            DataGridViewStudySetting.Rows(0).Cells(3).Value = K2205

            If K2213 = "X" Or K2213 = "" Then
                K2213 = ""
                DataGridViewStudySetting.Rows(1).DefaultCellStyle.BackColor = Color.AntiqueWhite
                DataGridViewStudySetting.Rows(1).Cells(1).ReadOnly = False
                DataGridViewStudySetting.Rows(1).Cells(2).ReadOnly = False
                DataGridViewStudySetting.Rows(1).Cells(3).ReadOnly = False
            Else
                DataGridViewStudySetting.Rows(1).DefaultCellStyle.BackColor = Color.LightGray
                DataGridViewStudySetting.Rows(1).ReadOnly = True
            End If
            DataGridViewStudySetting.Rows(1).Cells(1).Value = K2213
            DataGridViewStudySetting.Rows(1).Cells(2).Value = K2213
            DataGridViewStudySetting.Rows(1).Cells(3).Value = K2213

            If K2220 = "X" Or K2220 = "" Then
                K2220 = ""
                DataGridViewStudySetting.Rows(2).DefaultCellStyle.BackColor = Color.AntiqueWhite
                DataGridViewStudySetting.Rows(2).Cells(1).ReadOnly = False
                DataGridViewStudySetting.Rows(2).Cells(2).ReadOnly = False
                DataGridViewStudySetting.Rows(2).Cells(3).ReadOnly = False
            Else
                DataGridViewStudySetting.Rows(2).DefaultCellStyle.BackColor = Color.LightGray
                DataGridViewStudySetting.Rows(2).ReadOnly = True
            End If
            DataGridViewStudySetting.Rows(2).Cells(1).Value = K2220
            DataGridViewStudySetting.Rows(2).Cells(2).Value = K2220
            DataGridViewStudySetting.Rows(2).Cells(3).Value = K2220

            If K2221 = "X" Or K2221 = "" Then
                K2221 = ""
                DataGridViewStudySetting.Rows(3).DefaultCellStyle.BackColor = Color.AntiqueWhite
                DataGridViewStudySetting.Rows(3).Cells(1).ReadOnly = False
                DataGridViewStudySetting.Rows(3).Cells(2).ReadOnly = False
                DataGridViewStudySetting.Rows(3).Cells(3).ReadOnly = False
            Else
                DataGridViewStudySetting.Rows(3).DefaultCellStyle.BackColor = Color.LightGray
                DataGridViewStudySetting.Rows(3).ReadOnly = True
            End If
            DataGridViewStudySetting.Rows(3).Cells(1).Value = K2221
            DataGridViewStudySetting.Rows(3).Cells(2).Value = K2221
            DataGridViewStudySetting.Rows(3).Cells(3).Value = K2221

            If K2222 = "X" Or K2222 = "" Then
                K2222 = ""
                DataGridViewStudySetting.Rows(4).DefaultCellStyle.BackColor = Color.AntiqueWhite
                DataGridViewStudySetting.Rows(4).Cells(1).ReadOnly = False
                DataGridViewStudySetting.Rows(4).Cells(2).ReadOnly = False
                DataGridViewStudySetting.Rows(4).Cells(3).ReadOnly = False
            Else
                DataGridViewStudySetting.Rows(4).DefaultCellStyle.BackColor = Color.LightGray
                DataGridViewStudySetting.Rows(4).ReadOnly = True
            End If
            DataGridViewStudySetting.Rows(4).Cells(1).Value = K2222
            DataGridViewStudySetting.Rows(4).Cells(2).Value = K2222
            DataGridViewStudySetting.Rows(4).Cells(3).Value = K2222

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in SetDefaultValues of frmStudySettings, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "SetDefaultValues", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the grid back into a classStudyKeySettings and serializes it to the file named after
    ''' lastSelectedItem. It must run before InitializeDataGrid clears the rows. It has no handler
    ''' of its own, so a failure reaches the caller: btnOK_Click then keeps the form open, and the
    ''' selection handler shows the error.
    ''' </summary>
    Private Sub SaveValuesToXml()
        Dim value As New classStudyKeySettings()
        value.K2202 = txtK2202.Text.Trim()

        ' Cells 1, 2 and 3 are read as Def, Min and Max via FormattedValue, the text shown in the
        ' cell, so a blank cell is saved as empty text.
        myKeyValuesK2205.Def = DataGridViewStudySetting.Rows(0).Cells(1).FormattedValue
        myKeyValuesK2205.Min = DataGridViewStudySetting.Rows(0).Cells(2).FormattedValue
        myKeyValuesK2205.Max = DataGridViewStudySetting.Rows(0).Cells(3).FormattedValue
        ' A cell reports ReadOnly when its row is read-only, so rows locked by SetDefaultValues or
        ' by a loaded Fix flag are saved as fixed again.
        If DataGridViewStudySetting.Rows(0).Cells(1).ReadOnly Then
            myKeyValuesK2205.Fix = True
        Else
            myKeyValuesK2205.Fix = False
        End If
        value.K2205 = myKeyValuesK2205

        myKeyValuesK2213.Def = DataGridViewStudySetting.Rows(1).Cells(1).FormattedValue
        myKeyValuesK2213.Min = DataGridViewStudySetting.Rows(1).Cells(2).FormattedValue
        myKeyValuesK2213.Max = DataGridViewStudySetting.Rows(1).Cells(3).FormattedValue
        If DataGridViewStudySetting.Rows(1).Cells(1).ReadOnly Then
            myKeyValuesK2213.Fix = True
        Else
            myKeyValuesK2213.Fix = False
        End If
        value.K2213 = myKeyValuesK2213

        myKeyValuesK2220.Def = DataGridViewStudySetting.Rows(2).Cells(1).FormattedValue
        myKeyValuesK2220.Min = DataGridViewStudySetting.Rows(2).Cells(2).FormattedValue
        myKeyValuesK2220.Max = DataGridViewStudySetting.Rows(2).Cells(3).FormattedValue
        If DataGridViewStudySetting.Rows(2).Cells(1).ReadOnly Then
            myKeyValuesK2220.Fix = True
        Else
            myKeyValuesK2220.Fix = False
        End If
        value.K2220 = myKeyValuesK2220

        myKeyValuesK2221.Def = DataGridViewStudySetting.Rows(3).Cells(1).FormattedValue
        myKeyValuesK2221.Min = DataGridViewStudySetting.Rows(3).Cells(2).FormattedValue
        myKeyValuesK2221.Max = DataGridViewStudySetting.Rows(3).Cells(3).FormattedValue
        If DataGridViewStudySetting.Rows(3).Cells(1).ReadOnly Then
            myKeyValuesK2221.Fix = True
        Else
            myKeyValuesK2221.Fix = False
        End If
        value.K2221 = myKeyValuesK2221

        myKeyValuesK2222.Def = DataGridViewStudySetting.Rows(4).Cells(1).FormattedValue
        myKeyValuesK2222.Min = DataGridViewStudySetting.Rows(4).Cells(2).FormattedValue
        myKeyValuesK2222.Max = DataGridViewStudySetting.Rows(4).Cells(3).FormattedValue
        If DataGridViewStudySetting.Rows(4).Cells(1).ReadOnly Then
            myKeyValuesK2222.Fix = True
        Else
            myKeyValuesK2222.Fix = False
        End If
        value.K2222 = myKeyValuesK2222

        ' Switching from Type1 to Type2 still writes Type1.StudySettings.xml here, because the
        ' grid still holds Type1's values when the selection handler calls this.
        value.XMLSerializeQdasData(Path.Combine(FileManager.GetSystemVisibleDataPath(True),
                        "Settings", lastSelectedItem + ".StudySettings.xml"))
    End Sub

    ''' <summary>
    ''' After the selection handler has run, lastSelectedItem equals the current selection, so OK
    ''' stores the study on screen; if saving throws, the form stays open.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            SaveValuesToXml()
            Me.Close()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnOK.Click event of frmStudySettings, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "btnOK_Click", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without saving the study on screen; studies left earlier by changing the selection
    ''' were already saved at that time.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates every changed value cell, including values set by code. Text that CInt cannot
    ''' convert, or a negative number, is blanked. The remaining checks keep minimum ≤ default ≤
    ''' maximum. Blanking a cell raises this event again, and that call stops at the empty check.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object,
                                               ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewStudySetting.CellValueChanged
        ' A row index of -1 is the header row, which holds no value.
        If e.RowIndex >= 0 Then
            Dim cellValue As String = DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue
            If cellValue <> "" Then
                Dim iValue As Integer
                Try
                    ' CInt also accepts text such as "2.5" and rounds it (to 2) for the
                    ' comparisons, while the cell keeps the typed text; text it cannot convert
                    ' jumps to the Catch below.
                    iValue = CInt(cellValue)
                    If iValue < 0 Then
                        DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                        Return
                    End If
                    With DataGridViewStudySetting.Rows(e.RowIndex)
                        If Not (.Cells(1).FormattedValue = "") Then
                            ' With a default present, e.g. Def 10: a Min of 12 is blanked (12 >
                            ' 10) and a Max of 8 is blanked (8 < 10). Minimum and maximum are not
                            ' compared with each other in this branch.
                            Select Case e.ColumnIndex
                                Case 2
                                    If CInt(.Cells(2).FormattedValue) > CInt(.Cells(1).FormattedValue) Then
                                        DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                                    End If
                                    Return
                                Case 3
                                    If CInt(.Cells(3).FormattedValue) < CInt(.Cells(1).FormattedValue) Then
                                        DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                                    End If
                                    Return
                            End Select

                        ' Without a default, minimum and maximum are compared only when both are
                        ' filled, e.g. Max 8 followed by Min 9 blanks the Min.
                        ElseIf .Cells(1).FormattedValue = "" Then
                            Select Case e.ColumnIndex
                                Case 2
                                    If Not (.Cells(3).FormattedValue = "") Then
                                        If CInt(.Cells(2).FormattedValue) > CInt(.Cells(3).FormattedValue) Then
                                            DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                                        End If
                                    End If
                                    Return
                                Case 3
                                    If Not (.Cells(2).FormattedValue = "") Then
                                        If CInt(.Cells(2).FormattedValue) > CInt(.Cells(3).FormattedValue) Then
                                            DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                                        End If
                                    End If
                                    Return
                            End Select
                        End If
                        ' Reached when the default cell itself changed: with Min 5 and Max 20, a
                        ' Def of 3 is blanked because 3 < 5, and a Def of 25 because 25 > 20.
                        If Not (.Cells(2).FormattedValue = "") Then
                            If CInt(.Cells(1).FormattedValue) < CInt(.Cells(2).FormattedValue) Then
                                DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                            End If
                            If Not (.Cells(3).FormattedValue = "") Then
                                If CInt(.Cells(1).FormattedValue) > CInt(.Cells(3).FormattedValue) Then
                                    DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                                End If
                            End If
                        ElseIf Not (.Cells(3).FormattedValue = "") Then
                            If CInt(.Cells(1).FormattedValue) > CInt(.Cells(3).FormattedValue) Then
                                DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                            End If
                        End If
                    End With

                Catch ex As Exception
                    gLogManager.Print("[Exception Error] Exception is thrown in DataGridView1.CellValueChanged in frmStudySettings, Error Message:" + ex.Message +
                                      ",Row=" + e.RowIndex.ToString + ",Col=" + e.ColumnIndex.ToString)
                    ' Any conversion failure blanks the offending cell after logging its row and
                    ' column, so no non-numeric text survives in a value cell.
                    DataGridViewStudySetting.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of selection, including the one InitializeListBox makes at load. The
    ''' previous study is saved while the grid still holds its values. The grid is then rebuilt and
    ''' filled from the saved file or from SetDefaultValues, and only after that does
    ''' lastSelectedItem move to the new study.
    ''' </summary>
    Private Sub lstStudyName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstStudyName.SelectedIndexChanged
        Try
            ' Empty only on the first call, when there is no previous study to save.
            If Not (lastSelectedItem = "") Then
                SaveValuesToXml()
            End If
            InitializeDataGrid()
            ' Replaced by the deserialized settings when the file exists; it carries all five
            ' keys, not only K2205.
            Dim key2205Rules As New classStudyKeySettings
            If GetKeySettingsForStudyType(lstStudyName.SelectedItem.ToString(), key2205Rules) Then
                txtK2202.Text = key2205Rules.K2202
                txtK2202.ReadOnly = True
                txtK2202.BackColor = Color.LightGray
                For Each row As DataGridViewRow In DataGridViewStudySetting.Rows
                    Dim iRet As Boolean = False
                    ' Rows are matched by the key text in cell 0 rather than by index; the match
                    ' is case-insensitive under Option Compare Text.
                    Select Case CStr(row.Cells(0).FormattedValue)
                        Case "K2205"
                            row.Cells(1).Value = key2205Rules.K2205.Def
                            row.Cells(2).Value = key2205Rules.K2205.Min
                            row.Cells(3).Value = key2205Rules.K2205.Max
                            If key2205Rules.K2205.Fix Then
                                iRet = True
                            End If
                        Case "K2213"
                            row.Cells(1).Value = key2205Rules.K2213.Def
                            row.Cells(2).Value = key2205Rules.K2213.Min
                            row.Cells(3).Value = key2205Rules.K2213.Max
                            If key2205Rules.K2213.Fix Then
                                iRet = True
                            End If
                        Case "K2220"
                            row.Cells(1).Value = key2205Rules.K2220.Def
                            row.Cells(2).Value = key2205Rules.K2220.Min
                            row.Cells(3).Value = key2205Rules.K2220.Max
                            If key2205Rules.K2220.Fix Then
                                iRet = True
                            End If
                        Case "K2221"
                            row.Cells(1).Value = key2205Rules.K2221.Def
                            row.Cells(2).Value = key2205Rules.K2221.Min
                            row.Cells(3).Value = key2205Rules.K2221.Max
                            If key2205Rules.K2221.Fix Then
                                iRet = True
                            End If
                        Case "K2222"
                            row.Cells(1).Value = key2205Rules.K2222.Def
                            row.Cells(2).Value = key2205Rules.K2222.Min
                            row.Cells(3).Value = key2205Rules.K2222.Max
                            If key2205Rules.K2222.Fix Then
                                iRet = True
                            End If

                        Case Else
                            iRet = False

                    End Select
                    ' A saved Fix locks the whole row gray. Otherwise the row is editable, but the
                    ' key cell is put back to read-only and gray, since clearing row.ReadOnly
                    ' would leave it editable.
                    If iRet = True Then
                        row.ReadOnly = True
                        row.DefaultCellStyle.BackColor = Color.LightGray
                    Else
                        row.ReadOnly = False
                        row.DefaultCellStyle.BackColor = Color.AntiqueWhite
                        row.Cells(0).ReadOnly = True
                        row.Cells(0).Style.BackColor = Color.LightGray
                    End If
                Next
            Else
                ' With no saved file, the classStudy defaults decide which rows are fixed.
                SetDefaultValues(classStudy.GetEnumStudyType(lstStudyName.SelectedItem.ToString))
            End If
            ' Set only after loading succeeds, so the next SaveValuesToXml writes to this study's
            ' file; an exception above leaves the save target on the previous study.
            lastSelectedItem = lstStudyName.SelectedItem.ToString
            DataGridViewStudySetting.Select()
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in lstStudyName_SelectedIndexChanged in frmStudySettings, Error Message:" + ex.Message)
            MessageBox.Show(ex.Message, "lstStudyName_SelectedIndexChanged", MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        End Try
    End Sub
End Class
