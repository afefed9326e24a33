' Lets the user edit the value and description pairs for each field key marked as using predefined
' values, with one XML file per key and current language. On load, the key list is built from
' gMyKeyList, and each key's file is read twice: once into an untouched snapshot and once into a
' working copy, both indexed by the key's position in listKeys. Selecting a key binds the grid to
' its working copy, so grid edits change that copy directly. OK compares the working copies
' against the snapshots and, if any differ, rewrites every key's file and sets IsDirty. Option
' Compare Text makes string tests here, such as the language and key code checks, ignore case.
Option Compare Text

Imports PcdQdas_ObjectLibrary
Imports System.IO

Public Class frmDefinedFieldContents
    ''' <summary>
    ''' Contents as loaded, one entry per listKeys item in the same order; it is only compared
    ''' against and never bound to the grid.
    ''' </summary>
    Private ReadOnly originalValueList As New colDefinedFieldContents
    ''' <summary>
    ''' Working copies in the same index order as listKeys; the grid edits whichever entry is
    ''' selected.
    ''' </summary>
    Private ReadOnly currentValueList As New colDefinedFieldContents

    ' dirty flag for field predefined values according to current language across different config files
    Public IsDirty As Boolean = False

    Private Sub InitializeHelpProvider()
        ' The topic page name is appended to the base help location returned by frmMain.
        HelpProviderPredefinedValueSetup.HelpNamespace = frmMain.GetHelpUrlString() & "Setting_Up_Predefined_Values.htm"
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me, HelpNavigator.Topic)
    End Sub

    Private Sub InitializeUiFont()
        ' Because of Option Compare Text, "zh-hans" also matches here.
        If gsLanguage = "zh-HANS" Then
            Me.grpDefinedFieldContents.Font = New Font("Microsoft YaHei", 9)
            Me.grpValueDescription.Font = New Font("Microsoft YaHei", 9)
            Me.listKeys.Font = New Font("Microsoft YaHei", 9)
            Me.lblSelectedKey.Font = New Font("Microsoft YaHei", 9)
            Me.dgvPredefinedValues.Font = New Font("Microsoft YaHei", 9)
            Me.btnOK.Font = New Font("Microsoft YaHei", 9)
            Me.btnCancel.Font = New Font("Microsoft YaHei", 9)
        End If
    End Sub

    Private Sub frmDefinedFieldContents_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'set program icon
            Me.Icon = My.Resources.PCDMIS

            InitializeHelpProvider()
            InitializeUiFont()

            ' set up the datagrid with the predefined values columns
            SetupDataGridPredefinedValues()

            ' get a list of key record numbers and names and load into the listKeys control
            SetupListValues()

            ' Both lists must line up index for index with listKeys, so any earlier contents are
            ' dropped before refilling.
            originalValueList.Clear()
            currentValueList.Clear()

            'deserialize xml file based on language for each key in the listKeys box
            For i As Integer = 0 To listKeys.Items.Count - 1
                'get keyNumber
                Dim sKeyNumber As String = CStr(listKeys.Items(i))
                ' List entries start with the key code, so "K2004 -- Name" yields "K2004", which
                ' names the file, e.g. "K2004.<language>.xml".
                sKeyNumber = sKeyNumber.Substring(0, 5)
                'build file path & name
                Dim sDefinedFieldContentsFileName As String = Path.Combine(gPredefinedValuesFolder, sKeyNumber & "." & gsLanguage & ".xml")

                ' Each file is read into two separate objects, so edits made to the working copy
                ' cannot reach the snapshot used for comparison.
                originalValueList.Add(CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(sDefinedFieldContentsFileName))
                currentValueList.Add(CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(sDefinedFieldContentsFileName))
            Next

            ' Nothing has been written yet, so the flag starts clear.
            IsDirty = False

            ' set the first key in the list as selected
            If listKeys.Items.Count > 0 Then
                ' Selecting fires listKeys_SelectedIndexChanged, which binds the grid to the first
                ' key's working copy.
                listKeys.SetSelected(0, True)
            End If

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in frmDefinedFieldContents_Load, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "frmDefinedFieldContents_Load", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub listKeys_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listKeys.SelectedIndexChanged
        Try
            Dim sSelectedKeyValue As String = CStr(listKeys.SelectedItem)
            lblSelectedKey.Text = sSelectedKeyValue
            lblSelectedKey.Refresh()

            ' The label keeps the full entry, while only the leading five-character key code is
            ' used for the checks below.
            sSelectedKeyValue = sSelectedKeyValue.Substring(0, 5)

            ' SelectedIndex is also the index into currentValueList, because both were filled in
            ' the same order.
            CollectionDefinedFieldContentsBindingSource.DataSource = CType(currentValueList(listKeys.SelectedIndex), CollectionDefinedFieldContents)

            ' For these key codes the values are fixed: the value column is locked and greyed, and
            ' rows cannot be added or deleted. Descriptions stay editable because colDescription
            ' is never made read-only. Every other key gets full editing.
            If sSelectedKeyValue = "K0015" Or sSelectedKeyValue = "K2004" Or sSelectedKeyValue = "K2005" Or _
                sSelectedKeyValue = "K2006" Or sSelectedKeyValue = "K2007" Or sSelectedKeyValue = "K2008" Or sSelectedKeyValue = "K2009" Or _
                sSelectedKeyValue = "K2015" Or sSelectedKeyValue = "K2016" Or sSelectedKeyValue = "K2020" Or sSelectedKeyValue = "K2120" Or _
                sSelectedKeyValue = "K2121" Or sSelectedKeyValue = "K8010" Or sSelectedKeyValue = "K8110" Or sSelectedKeyValue = "K8501" Or _
                sSelectedKeyValue = "K8503" Then
                dgvPredefinedValues.Columns("colValue").ReadOnly = True
                dgvPredefinedValues.Columns("colValue").DefaultCellStyle.BackColor = Color.LightGray
                dgvPredefinedValues.AllowUserToAddRows = False
                dgvPredefinedValues.AllowUserToDeleteRows = False
            Else
                dgvPredefinedValues.Columns("colValue").ReadOnly = False
                dgvPredefinedValues.Columns("colValue").DefaultCellStyle.BackColor = Color.AntiqueWhite
                dgvPredefinedValues.AllowUserToAddRows = True
                dgvPredefinedValues.AllowUserToDeleteRows = True
            End If
        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in listKeys.SelectedIndexChanged event of frmDefinedFieldContents, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "listKeys_SelectedIndexChanged", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' if any values were changed, then serialize what is in the currentValueList list to the language files
            If AreItemsChanged() Then
                ' When anything differs, every key's file is rewritten, not just the changed ones.
                For i As Integer = 0 To listKeys.Items.Count - 1
                    'get keyNumber
                    Dim sKeyNumber As String = CStr(listKeys.Items(i))
                    sKeyNumber = sKeyNumber.Substring(0, 5)
                    'build file path & name
                    Dim sDefinedFieldContentsFileName As String = Path.Combine(gPredefinedValuesFolder, sKeyNumber & "." & gsLanguage & ".xml")

                    Dim defValueString As CollectionDefinedFieldContents = CType(currentValueList(i), CollectionDefinedFieldContents)

                    defValueString.XMLSerializeDefinedFieldContents(sDefinedFieldContentsFileName)
                Next
                ' set dirty flag for predefined values according to current language
                IsDirty = True

            End If

            ' The form closes whether or not anything was saved; if writing throws, Close is
            ' skipped and the form stays open.
            Me.Close()

        Catch ex As Exception
            gLogManager.Print("[Exception Error] Exception is thrown in btnOK.Click event of frmDefinedFieldContents, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "btnOK_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The working copies are discarded with the form, and IsDirty keeps the value set at load.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' just exit without doing anything
        Me.Close()
    End Sub

    Private Function AreItemsChanged() As Boolean
        ' check if any data has changed
        If (currentValueList.Count <> originalValueList.Count) Then
            Return True
        Else
            'loop through and compare each list in the value lists
            For i As Integer = 0 To currentValueList.Count - 1
                ' The comparison relies on the collection's CompareTo, where any nonzero result
                ' means different; the first difference ends the scan.
                If currentValueList(i).CompareTo(originalValueList(i)) <> 0 Then
                    'the current list differs from original list, return true
                    Return True
                End If
            Next
        End If

        ' This is reached only when every pair compares equal, including when both lists are
        ' empty.
        Return False
    End Function

    Private Sub SetupDataGridPredefinedValues()
        With dgvPredefinedValues
            ' The value column is shown first even if the designer orders the columns differently.
            .Columns("colValue").DisplayIndex = 0
            .Columns("colDescription").DisplayIndex = 1
            .RowHeadersVisible = False
            .Columns("colDescription").DefaultCellStyle.BackColor = Color.AntiqueWhite
            ' This grey is the initial look; listKeys_SelectedIndexChanged sets the colour again
            ' for each selected key.
            .Columns("colValue").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("colValue").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colDescription").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The value column keeps its designer width while the description column takes the
            ' remaining space.
            .Columns("colValue").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Columns("colDescription").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns("colValue").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("colDescription").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        End With
    End Sub

    Private Sub SetupListValues()
        ' set the list values control to the keys which have use predefined selected
        If gMyKeyList Is Nothing OrElse gMyKeyList.Count = 0 Then Exit Sub
        listKeys.Items.Clear()
        For Each keyItem As classKeyField In gMyKeyList
            ' check if the key use predefined value
            If keyItem.PredefinedValue = True Then
                Dim sListEntry As String
                ' A custom name takes priority over the field name; e.g. key "K1001" with no
                ' custom name and field name "Part" gives "K1001 -- Part".
                If String.IsNullOrEmpty(keyItem.CustomFieldName) Then
                    sListEntry = keyItem.Key & " -- " & keyItem.FieldName
                Else
                    sListEntry = keyItem.Key & " -- " & keyItem.CustomFieldName
                End If
                listKeys.Items.Add(sListEntry)
            End If
        Next
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
End Class
