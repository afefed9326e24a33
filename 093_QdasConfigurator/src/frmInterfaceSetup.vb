' A Windows Forms dialog that edits, in place, the classQdasInterfaceSettings object a caller
' assigns to InterfaceSettings before the form loads. On Load, LoadSettings keeps a clone in
' OriginalInterfaceSettings, clears the three change flags and copies each setting into the
' controls. ButtonOK_Click writes the controls back into the same object, fixes the write mode,
' file type and attribute to constants, compares the result with the clone to set IsDirty and the
' two true-position flags, then closes. Cancel closes without writing anything. Option Compare
' Text makes every string comparison in the file case-insensitive.
Option Compare Text

Imports PcdQdas_ObjectLibrary

Public Class frmInterfaceSetup

    ''' <summary>
    ''' The object being edited. ButtonOK_Click assigns into it directly, so the caller's reference
    ''' sees the changes once OK succeeds; Cancel never touches it.
    ''' </summary>
    Property InterfaceSettings As classQdasInterfaceSettings
    ''' <summary>
    ''' Snapshot made by Clone in LoadSettings before any control is filled. ButtonOK_Click compares
    ''' against it to decide whether anything changed.
    ''' </summary>
    Property OriginalInterfaceSettings As classQdasInterfaceSettings
    ''' <summary>
    ''' LoadSettings resets these three flags to False on each load. Only ButtonOK_Click sets them
    ''' to True, so a cancelled dialog leaves all three False.
    ''' </summary>
    Public Property IsDirty As Boolean = False
    Public Property IsGroupForPolarAxisForTruePositionOptionChanged As Boolean = False
    Public Property IsReportTolForTruePositionAxisOptionChanged As Boolean = False

    ''' <summary>
    ''' Starts the folder browser at the My Computer root when no folder is shown yet, and otherwise
    ''' preselects the folder already shown.
    ''' </summary>
    Private Sub ButtonSearchDefaultFolder_Click(sender As Object, e As EventArgs) Handles ButtonSearchDefaultFolder.Click

        With FolderBrowserDialog1

            If LabelDefaultFolder.Text = "" Then
                .RootFolder = System.Environment.SpecialFolder.MyComputer
            Else
                .SelectedPath = LabelDefaultFolder.Text
            End If

            .ShowNewFolderButton = True
            ' The result of ShowDialog is not checked, so cancelling the browser still copies back
            ' SelectedPath. That is the preselected text, or whatever the reused dialog already
            ' held when the label was empty.
            .ShowDialog()
            LabelDefaultFolder.Text = .SelectedPath

        End With

    End Sub

    ''' <summary>
    ''' The folder label and browse button are usable only while the default-folder option is
    ''' selected. LoadSettings sets the same Enabled states directly.
    ''' </summary>
    Private Sub RadioButtonDefaultFolder_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonDefaultFolder.CheckedChanged

        If RadioButtonDefaultFolder.Checked Then
            LabelDefaultFolder.Enabled = True
            ButtonSearchDefaultFolder.Enabled = True
        Else
            LabelDefaultFolder.Enabled = False
            ButtonSearchDefaultFolder.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Copies every control into InterfaceSettings in a fixed order and then works out what
    ''' changed. If an exception occurs partway, the fields assigned before it stay changed and the
    ''' form stays open.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        Try

            ' If neither radio button is checked, FolderSetting keeps its loaded value.
            If RadioButtonPartProgramFolder.Checked Then
                InterfaceSettings.FolderSetting = classQdasInterfaceSettings.EnumFolder.PartProgramFolder
            ElseIf RadioButtonDefaultFolder.Checked Then
                InterfaceSettings.FolderSetting = classQdasInterfaceSettings.EnumFolder.DefaultFolder
            End If

            ' The folder text is saved even when the part-program folder option is selected.
            InterfaceSettings.DefaultFolder = LabelDefaultFolder.Text

            ' These three settings are forced to constants whatever was loaded. A loaded object
            ' that held other values therefore differs from its snapshot after OK.
            InterfaceSettings.WriteFileMode = classQdasInterfaceSettings.EnumWriteFileMode.OneFilePerMeasurement

            InterfaceSettings.QdasFileType = classQdasInterfaceSettings.EnumQdasFileType.DFQ

            InterfaceSettings.Attribute = classQdasInterfaceSettings.EnumAttribute.A_255

            If CheckBoxUse4DigitsCounter.Checked Then
                InterfaceSettings.Use4DigitsCounter = True
            Else
                InterfaceSettings.Use4DigitsCounter = False
            End If

            ' GMFileNameRule is cleared in both branches. If neither radio button is checked, all
            ' three rule flags keep their loaded values. LoadSettings reads only
            ' InterfaceFileNameRule, so any other stored rule is shown as the trace option.
            If RadioButtonInterfaceFileNameRule.Checked Then
                InterfaceSettings.InterfaceFileNameRule = True
                InterfaceSettings.GMFileNameRule = False
                InterfaceSettings.TracefieldFileNameRule = False
            ElseIf (RadioButtonTraceFileName.Checked) Then
                InterfaceSettings.InterfaceFileNameRule = False
                InterfaceSettings.GMFileNameRule = False
                InterfaceSettings.TracefieldFileNameRule = True
            End If

            ' Index 0 is Empty, then 1 PartName, 2 SerialNumber, 3 RevisionNumber, 4 Time_ and 5
            ' Date_. This must match the resource item order and the mapping in LoadSettings. A
            ' SelectedIndex of -1 falls to Empty.
            Select Case ComboBoxFileName1.SelectedIndex
                Case 1
                    InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.PartName
                Case 2
                    InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.Serialnumber
                Case 3
                    InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.RevisionNumber
                Case 4
                    InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.Time_
                Case 5
                    InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.Date_
                Case Else
                    InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.Empty
            End Select

            ' Each segment combo is mapped on its own, so nothing stops the same field from being
            ' chosen for several segments.
            Select Case ComboBoxFileName2.SelectedIndex
                Case 1
                    InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.PartName
                Case 2
                    InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Serialnumber
                Case 3
                    InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.RevisionNumber
                Case 4
                    InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Time_
                Case 5
                    InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Date_
                Case Else
                    InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Empty
            End Select

            Select Case ComboBoxFileName3.SelectedIndex
                Case 1
                    InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.PartName
                Case 2
                    InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Serialnumber
                Case 3
                    InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.RevisionNumber
                Case 4
                    InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Time_
                Case 5
                    InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Date_
                Case Else
                    InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Empty
            End Select

            Select Case ComboBoxFileName4.SelectedIndex
                Case 1
                    InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.PartName
                Case 2
                    InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Serialnumber
                Case 3
                    InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.RevisionNumber
                Case 4
                    InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Time_
                Case 5
                    InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Date_
                Case Else
                    InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Empty
            End Select

            Select Case ComboBoxFileName5.SelectedIndex
                Case 1
                    InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.PartName
                Case 2
                    InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Serialnumber
                Case 3
                    InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.RevisionNumber
                Case 4
                    InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Time_
                Case 5
                    InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Date_
                Case Else
                    InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Empty
            End Select

            ' Only these six exact strings are recognised, matching the texts LoadSettings writes
            ' back. Any other text the user types, such as "-_", is stored as Empty.
            If ComboBoxSeparator.Text = "-" Then
                InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.OneHyphen
            ElseIf ComboBoxSeparator.Text = "--" Then
                InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.TwoHyphens
            ElseIf ComboBoxSeparator.Text = "---" Then
                InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.ThreeHyphens
            ElseIf ComboBoxSeparator.Text = "_" Then
                InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.OneUnderline
            ElseIf ComboBoxSeparator.Text = "__" Then
                InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.TwoUnderlines
            ElseIf ComboBoxSeparator.Text = "___" Then
                InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.ThreeUnderlines
            Else
                InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.Empty
            End If


            ' A single-line If with an Else on the continued line. rdoLineByLineFormat is never
            ' read, so any state in which the K-fields option is unchecked counts as line-by-line.
            If rdoKFieldsFormat.Checked Then InterfaceSettings.QdasFileFormat = classQdasInterfaceSettings.EnumQdasFileFormat.KFieldsFormat _
                Else InterfaceSettings.QdasFileFormat = classQdasInterfaceSettings.EnumQdasFileFormat.LineByLineFormat

            ' Encoding is stored as the raw combo index, so the order of cboEncoding's items is
            ' what the stored number means. An unselected combo stores -1.
            InterfaceSettings.Encoding = cboEncoding.SelectedIndex
            InterfaceSettings.ReportTolForAxesOfTruePosition = chkReportTolForAxesOfTruePosition.Checked
            InterfaceSettings.GroupPolarAxisForTruePosition = chkGroupPrPaForTruePosition.Checked
            InterfaceSettings.IncludeUnmeasuredDimensions = chkIncludeUnMeasuredDimensions.Checked

            'Check if user has changed the options.
            'CompareTo will return -1 value if any options were changed.
            If (InterfaceSettings.CompareTo(OriginalInterfaceSettings)) = -1 Then
                IsDirty = True

                ' These two checks run only when CompareTo returns -1, inside the dirty branch.
                If InterfaceSettings.GroupPolarAxisForTruePosition <> OriginalInterfaceSettings.GroupPolarAxisForTruePosition Then
                    IsGroupForPolarAxisForTruePositionOptionChanged = True
                End If

                If InterfaceSettings.ReportTolForAxesOfTruePosition <> OriginalInterfaceSettings.ReportTolForAxesOfTruePosition Then
                    IsReportTolForTruePositionAxisOptionChanged = True
                End If
            End If


            ' Reached only after every assignment succeeds. On an exception the catch block keeps
            ' the dialog open.
            Me.Close()

        Catch ex As Exception
            ' The failure is logged and shown to the user. InterfaceSettings may already be partly
            ' updated at this point.
            gLogManager.Print("[Exception Error] Exception is thrown in ButtonOK.Click event of frmInterfaceSetup, Error Message:" & ex.Message)
            MessageBox.Show(ex.Message, "ButtonOK_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Closes without copying any control into InterfaceSettings, so the object and all three flags
    ''' stay as LoadSettings left them.
    ''' </summary>
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Points F1 help for this form at the interface-options topic, built from the base help
    ''' location that frmMain supplies.
    ''' </summary>
    Private Sub InitializeHelpProvider()
        HelpProviderInterfaceSetup.HelpNamespace = frmMain.GetHelpUrlString() & "Setting_Up_Interface_Options.htm"
        HelpProviderInterfaceSetup.SetHelpNavigator(Me, HelpNavigator.Topic)
    End Sub

    Private Sub InitializeUiFont()
        ' Because of Option Compare Text, a language value such as "zh-hans" also matches here.
        If gsLanguage = "zh-HANS" Then Me.Font = New Font("Microsoft YaHei", 9)
    End Sub

    ''' <summary>
    ''' Help and font are set up before LoadSettings fills the controls from InterfaceSettings.
    ''' </summary>
    Private Sub frmInterfaceSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen

        InitializeHelpProvider()
        InitializeUiFont()

        LoadSettings()

    End Sub

    ''' <summary>
    ''' Does nothing when InterfaceSettings is Nothing, so the controls keep their designer state
    ''' and the snapshot stays unset. It is the inverse of the mapping in ButtonOK_Click, and both
    ''' must change together.
    ''' </summary>
    Private Sub LoadSettings()

        If InterfaceSettings IsNot Nothing Then

            ' The clone is taken before the controls are touched. Setting the radio buttons below
            ' raises the CheckedChanged handlers, which only change Enabled states and never
            ' change settings.
            OriginalInterfaceSettings = CType(InterfaceSettings.Clone(), classQdasInterfaceSettings)
            IsDirty = False
            IsGroupForPolarAxisForTruePositionOptionChanged = False
            IsReportTolForTruePositionAxisOptionChanged = False

            LabelDefaultFolder.Text = InterfaceSettings.DefaultFolder

            ' A FolderSetting that is neither value leaves both radio buttons and the Enabled
            ' states as designed.
            If InterfaceSettings.FolderSetting = classQdasInterfaceSettings.EnumFolder.PartProgramFolder Then
                RadioButtonPartProgramFolder.Checked = True
                RadioButtonDefaultFolder.Checked = False
                LabelDefaultFolder.Enabled = False
                ButtonSearchDefaultFolder.Enabled = False
            ElseIf InterfaceSettings.FolderSetting = classQdasInterfaceSettings.EnumFolder.DefaultFolder Then
                RadioButtonPartProgramFolder.Checked = False
                RadioButtonDefaultFolder.Checked = True
                LabelDefaultFolder.Enabled = True
                ButtonSearchDefaultFolder.Enabled = True
            End If

            ' Checking the trace option unchecks the interface option, and that raises its
            ' handler, which disables the segment group. If the interface option was already
            ' checked, no change event fires, and the group keeps its designer Enabled state.
            If InterfaceSettings.InterfaceFileNameRule = True Then
                RadioButtonInterfaceFileNameRule.Checked = True
            Else
                RadioButtonTraceFileName.Checked = True
            End If


            ' Enum-to-index mapping for segment 1: PartName 1, Serialnumber 2, RevisionNumber 3,
            ' Time_ 4, Date_ 5, anything else 0. Segments 2 to 5 repeat it.
            If InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.PartName Then
                ComboBoxFileName1.SelectedIndex = 1
            ElseIf InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.Serialnumber Then
                ComboBoxFileName1.SelectedIndex = 2
            ElseIf InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.RevisionNumber Then
                ComboBoxFileName1.SelectedIndex = 3
            ElseIf InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.Time_ Then
                ComboBoxFileName1.SelectedIndex = 4
            ElseIf InterfaceSettings.FileNameSegment1 = classQdasInterfaceSettings.EnumFileName.Date_ Then
                ComboBoxFileName1.SelectedIndex = 5
            Else
                ComboBoxFileName1.SelectedIndex = 0
            End If

            If InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.PartName Then
                ComboBoxFileName2.SelectedIndex = 1
            ElseIf InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Serialnumber Then
                ComboBoxFileName2.SelectedIndex = 2
            ElseIf InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.RevisionNumber Then
                ComboBoxFileName2.SelectedIndex = 3
            ElseIf InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Time_ Then
                ComboBoxFileName2.SelectedIndex = 4
            ElseIf InterfaceSettings.FileNameSegment2 = classQdasInterfaceSettings.EnumFileName.Date_ Then
                ComboBoxFileName2.SelectedIndex = 5
            Else
                ComboBoxFileName2.SelectedIndex = 0
            End If

            If InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.PartName Then
                ComboBoxFileName3.SelectedIndex = 1
            ElseIf InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Serialnumber Then
                ComboBoxFileName3.SelectedIndex = 2
            ElseIf InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.RevisionNumber Then
                ComboBoxFileName3.SelectedIndex = 3
            ElseIf InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Time_ Then
                ComboBoxFileName3.SelectedIndex = 4
            ElseIf InterfaceSettings.FileNameSegment3 = classQdasInterfaceSettings.EnumFileName.Date_ Then
                ComboBoxFileName3.SelectedIndex = 5
            Else
                ComboBoxFileName3.SelectedIndex = 0
            End If

            If InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.PartName Then
                ComboBoxFileName4.SelectedIndex = 1
            ElseIf InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Serialnumber Then
                ComboBoxFileName4.SelectedIndex = 2
            ElseIf InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.RevisionNumber Then
                ComboBoxFileName4.SelectedIndex = 3
            ElseIf InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Time_ Then
                ComboBoxFileName4.SelectedIndex = 4
            ElseIf InterfaceSettings.FileNameSegment4 = classQdasInterfaceSettings.EnumFileName.Date_ Then
                ComboBoxFileName4.SelectedIndex = 5
            Else
                ComboBoxFileName4.SelectedIndex = 0
            End If

            If InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.PartName Then
                ComboBoxFileName5.SelectedIndex = 1
            ElseIf InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Serialnumber Then
                ComboBoxFileName5.SelectedIndex = 2
            ElseIf InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.RevisionNumber Then
                ComboBoxFileName5.SelectedIndex = 3
            ElseIf InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Time_ Then
                ComboBoxFileName5.SelectedIndex = 4
            ElseIf InterfaceSettings.FileNameSegment5 = classQdasInterfaceSettings.EnumFileName.Date_ Then
                ComboBoxFileName5.SelectedIndex = 5
            Else
                ComboBoxFileName5.SelectedIndex = 0
            End If

            ' The text written here must be one of the exact strings ButtonOK_Click recognises, or
            ' the separator would come back as Empty.
            If InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.OneHyphen Then
                ComboBoxSeparator.Text = "-"
            ElseIf InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.TwoHyphens Then
                ComboBoxSeparator.Text = "--"
            ElseIf InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.ThreeHyphens Then
                ComboBoxSeparator.Text = "---"
            ElseIf InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.OneUnderline Then
                ComboBoxSeparator.Text = "_"
            ElseIf InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.TwoUnderlines Then
                ComboBoxSeparator.Text = "__"
            ElseIf InterfaceSettings.FileNameSeparator = classQdasInterfaceSettings.EnumSeparator.ThreeUnderlines Then
                ComboBoxSeparator.Text = "___"
            Else
                ComboBoxSeparator.Text = ""
            End If

            If InterfaceSettings.Use4DigitsCounter Then
                CheckBoxUse4DigitsCounter.Checked = True
            Else
                CheckBoxUse4DigitsCounter.Checked = False
            End If

            If InterfaceSettings.QdasFileFormat = classQdasInterfaceSettings.EnumQdasFileFormat.KFieldsFormat Then
                rdoKFieldsFormat.Checked = True
            Else
                rdoLineByLineFormat.Checked = True
            End If

            ' Setting SelectedIndex outside -1 to the item count minus one raises
            ' ArgumentOutOfRangeException in WinForms. A stored Encoding must therefore fit the
            ' current item list.
            cboEncoding.SelectedIndex = InterfaceSettings.Encoding

            chkReportTolForAxesOfTruePosition.Checked = InterfaceSettings.ReportTolForAxesOfTruePosition

            chkGroupPrPaForTruePosition.Checked = InterfaceSettings.GroupPolarAxisForTruePosition

            chkIncludeUnMeasuredDimensions.Checked = InterfaceSettings.IncludeUnmeasuredDimensions

        End If

    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck, so the file-name segment group stays enabled only while the
    ''' interface file-name rule is selected.
    ''' </summary>
    Private Sub RadioButtonInterfaceFileNameRule_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonInterfaceFileNameRule.CheckedChanged
        Dim rdo As RadioButton = DirectCast(sender, RadioButton)
        grpFileNameRule.Enabled = rdo.Checked
    End Sub

End Class
