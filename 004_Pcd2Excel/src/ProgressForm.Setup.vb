' Shows export progress for a part program and prepares its export settings. SetExportParam resets
' the shared cancel and finish flags, works out the program's folder and the .P2X settings file
' beside it, then either loads that file through LoadIniFile or raises the cancel flag when the
' file is absent. LoadIniFile fills shared output, header, dimension and layout settings, and
' IsHandledDimension later reads bIgnoreFCFs from them when judging commands in LocalCmds. The one
' button either clears the finish flag or raises the cancel flag, depending on which flag is set.
Partial Friend Class ProgressForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.CancelCloseCommand = New System.Windows.Forms.Button
		Me.MessagesList = New System.Windows.Forms.ListBox
		Me.ExportProgressBar = New System.Windows.Forms.ProgressBar
		Me.StatusLabel = New System.Windows.Forms.Label
		Me.StatusText = New System.Windows.Forms.Label
		Me.MessageLabel = New System.Windows.Forms.Label
		Me.OutputFileNameText = New System.Windows.Forms.Label
		Me.ToLabel = New System.Windows.Forms.Label
		Me.PartProgramNameText = New System.Windows.Forms.Label
		Me.ExportingLabel = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'CancelCloseCommand
		'
		Me.CancelCloseCommand.AutoSize = True
		Me.CancelCloseCommand.BackColor = System.Drawing.SystemColors.Control
		Me.CancelCloseCommand.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelCloseCommand.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelCloseCommand.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelCloseCommand.Location = New System.Drawing.Point(850, 286)
		Me.CancelCloseCommand.Margin = New System.Windows.Forms.Padding(4)
		Me.CancelCloseCommand.Name = "CancelCloseCommand"
		Me.CancelCloseCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelCloseCommand.Size = New System.Drawing.Size(91, 31)
		Me.CancelCloseCommand.TabIndex = 7
		Me.CancelCloseCommand.Text = "Cancel"
		Me.CancelCloseCommand.UseVisualStyleBackColor = False
		'
		'MessagesList
		'
		Me.MessagesList.BackColor = System.Drawing.SystemColors.Window
		Me.MessagesList.Cursor = System.Windows.Forms.Cursors.Default
		Me.MessagesList.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MessagesList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.MessagesList.ItemHeight = 16
		Me.MessagesList.Location = New System.Drawing.Point(10, 139)
		Me.MessagesList.Margin = New System.Windows.Forms.Padding(4)
		Me.MessagesList.Name = "MessagesList"
		Me.MessagesList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MessagesList.Size = New System.Drawing.Size(930, 100)
		Me.MessagesList.TabIndex = 5
		'
		'ExportProgressBar
		'
		Me.ExportProgressBar.Location = New System.Drawing.Point(10, 252)
		Me.ExportProgressBar.Margin = New System.Windows.Forms.Padding(4)
		Me.ExportProgressBar.Name = "ExportProgressBar"
		Me.ExportProgressBar.Size = New System.Drawing.Size(931, 21)
		Me.ExportProgressBar.TabIndex = 2
		'
		'StatusLabel
		'
		Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
		Me.StatusLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.StatusLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.StatusLabel.Location = New System.Drawing.Point(10, 291)
		Me.StatusLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.StatusLabel.Name = "StatusLabel"
		Me.StatusLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StatusLabel.Size = New System.Drawing.Size(109, 21)
		Me.StatusLabel.TabIndex = 9
		Me.StatusLabel.Text = "Status:"
		Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'StatusText
		'
		Me.StatusText.BackColor = System.Drawing.SystemColors.Control
		Me.StatusText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.StatusText.Cursor = System.Windows.Forms.Cursors.Default
		Me.StatusText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.StatusText.Location = New System.Drawing.Point(120, 291)
		Me.StatusText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.StatusText.Name = "StatusText"
		Me.StatusText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StatusText.Size = New System.Drawing.Size(722, 21)
		Me.StatusText.TabIndex = 8
		'
		'MessageLabel
		'
		Me.MessageLabel.BackColor = System.Drawing.SystemColors.Control
		Me.MessageLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.MessageLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MessageLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.MessageLabel.Location = New System.Drawing.Point(10, 119)
		Me.MessageLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.MessageLabel.Name = "MessageLabel"
		Me.MessageLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MessageLabel.Size = New System.Drawing.Size(380, 21)
		Me.MessageLabel.TabIndex = 6
		Me.MessageLabel.Text = "Messages log:"
		'
		'OutputFileNameText
		'
		Me.OutputFileNameText.BackColor = System.Drawing.SystemColors.Control
		Me.OutputFileNameText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.OutputFileNameText.Cursor = System.Windows.Forms.Cursors.Default
		Me.OutputFileNameText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OutputFileNameText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OutputFileNameText.Location = New System.Drawing.Point(10, 80)
		Me.OutputFileNameText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.OutputFileNameText.Name = "OutputFileNameText"
		Me.OutputFileNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OutputFileNameText.Size = New System.Drawing.Size(931, 21)
		Me.OutputFileNameText.TabIndex = 4
		'
		'ToLabel
		'
		Me.ToLabel.BackColor = System.Drawing.SystemColors.Control
		Me.ToLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.ToLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ToLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ToLabel.Location = New System.Drawing.Point(10, 57)
		Me.ToLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.ToLabel.Name = "ToLabel"
		Me.ToLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ToLabel.Size = New System.Drawing.Size(567, 21)
		Me.ToLabel.TabIndex = 3
		Me.ToLabel.Text = "To:"
		Me.ToLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'PartProgramNameText
		'
		Me.PartProgramNameText.BackColor = System.Drawing.SystemColors.Control
		Me.PartProgramNameText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PartProgramNameText.Cursor = System.Windows.Forms.Cursors.Default
		Me.PartProgramNameText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PartProgramNameText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.PartProgramNameText.Location = New System.Drawing.Point(10, 29)
		Me.PartProgramNameText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.PartProgramNameText.Name = "PartProgramNameText"
		Me.PartProgramNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.PartProgramNameText.Size = New System.Drawing.Size(931, 21)
		Me.PartProgramNameText.TabIndex = 1
		'
		'ExportingLabel
		'
		Me.ExportingLabel.BackColor = System.Drawing.SystemColors.Control
		Me.ExportingLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.ExportingLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ExportingLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ExportingLabel.Location = New System.Drawing.Point(10, 7)
		Me.ExportingLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.ExportingLabel.Name = "ExportingLabel"
		Me.ExportingLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ExportingLabel.Size = New System.Drawing.Size(906, 21)
		Me.ExportingLabel.TabIndex = 0
		Me.ExportingLabel.Text = "Exporting data from:"
		Me.ExportingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'ProgressForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(120!, 120.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoSize = True
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(950, 330)
		Me.ControlBox = False
		Me.Controls.Add(Me.CancelCloseCommand)
		Me.Controls.Add(Me.MessagesList)
		Me.Controls.Add(Me.ExportProgressBar)
		Me.Controls.Add(Me.StatusLabel)
		Me.Controls.Add(Me.StatusText)
		Me.Controls.Add(Me.MessageLabel)
		Me.Controls.Add(Me.OutputFileNameText)
		Me.Controls.Add(Me.ToLabel)
		Me.Controls.Add(Me.PartProgramNameText)
		Me.Controls.Add(Me.ExportingLabel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "ProgressForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Exporting"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region

    ''' <summary>
    ''' The button has two roles that depend on the shared flags: once bFinishFlag is set, a click
    ''' clears it; before that, a click asks for cancellation instead.
    ''' </summary>
    Private Sub CancelCloseCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelCloseCommand.Click
        If bFinishFlag Then
            bFinishFlag = False
        Else
            bProgressCancelFlag = True
        End If
    End Sub


    ''' <summary>
    ''' Replaces the designer's fixed captions with strings loaded by resource ID, so the visible
    ''' text comes from the resource table rather than the designer.
    ''' </summary>
    Private Sub ProgressForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = MyLoadResString(200)
        ExportingLabel.Text = MyLoadResString(201)
        ToLabel.Text = MyLoadResString(202)
        MessageLabel.Text = MyLoadResString(203)
        StatusLabel.Text = MyLoadResString(204)
        CancelCloseCommand.Text = MyLoadResString(130)

    End Sub


    ''' <summary>
    ''' The checks run in order and later ones override earlier ones. A feature control frame or
    ''' ASME/ISO tolerance command is therefore handled exactly when FCFs are not ignored, whatever
    ''' IsDimension says. Datum definitions and simultaneous evaluations are never handled. cnt must
    ''' be a valid index into LocalCmds.
    ''' </summary>
    Public Function IsHandledDimension(ByRef cnt As Short) As Boolean
        IsHandledDimension = False
        If (LocalCmds(cnt).IsDimension And LocalCmds(cnt).Type <> PCDLRN.OBTYPE.DATDEF_COMMAND And LocalCmds(cnt).Type <> PCDLRN.OBTYPE.SIMULTANEOUS_EVALUATION) Then IsHandledDimension = True
        If LocalCmds(cnt).Type = PCDLRN.OBTYPE.FEATURE_CONTROL_FRAME Then
            IsHandledDimension = Not bIgnoreFCFs
        End If
        If LocalCmds(cnt).Type = PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND Or LocalCmds(cnt).Type = PCDLRN.OBTYPE.ISO_TOLERANCE_COMMAND Then
            IsHandledDimension = Not bIgnoreFCFs
        End If
    End Function

    ''' <summary>
    ''' Returns the command's count of fields of the given type.
    ''' </summary>
    Private Function GetFcfFieldCount(ByRef DmisCmd As PCDLRN.Command, ByRef FCFDataType As PCDLRN.ENUM_FIELD_TYPES) As Integer
        GetFcfFieldCount = DmisCmd.GetDataTypeCount(FCFDataType)
    End Function

    Public Sub SetExportParam(ByRef FullName As String, ByRef Name_Renamed As String, ByRef PcdmisPath As String, ByRef isBatchExecution As Boolean)

        Dim ProgFileIndex As Short

        ' Both flags are reset before any work, so a new export does not inherit a cancel or
        ' finish from an earlier run.
        bProgressCancelFlag = False
        bFinishFlag = False
        PartProgName = UCase(Name_Renamed)
        FullPartProgName = UCase(FullName)

        ' Uppercasing both names makes this search case-insensitive, while Left still cuts the
        ' original FullName. For example, "C:\Progs\Part1.prg" with "Part1.prg" gives 10 - 1 = 9,
        ' and Left yields "C:\Progs\".
        ProgFileIndex = InStrRev(FullPartProgName, PartProgName) - 1
        '-> Calculate 'prg' base path.
        PartProgPath = Microsoft.VisualBasic.Left(FullName, ProgFileIndex)


        ' Start P2X to Excel process
        '-> Display part program name
        PartProgramNameText.Text = FullName
        '-> Find out if the .ini file is present
        ProgFileIndex = InStrRev(FullPartProgName, ".PRG") - 1
        ' The settings file sits beside the program with .P2X in place of .PRG, in the case
        ' of the full name, e.g. "C:\Progs\Part1.P2X".
        Pcd2ExcelFullIniFile = Microsoft.VisualBasic.Left(FullName, ProgFileIndex) & ".P2X"
        ' The short name gets the same treatment, e.g. "PART1.PRG" gives 6 - 1 = 5, so the result
        ' is "PART1.P2X". Dir returns only a file name, and this is the value it is compared with.
        ProgFileIndex = InStrRev(PartProgName, ".PRG") - 1
        Pcd2ExcelIniFile = Microsoft.VisualBasic.Left(PartProgName, ProgFileIndex) & ".P2X"
        ' Dir returns the matching file name only when the file exists, so a missing settings file
        ' fails this comparison and the export is marked cancelled.
        If (Dir(Pcd2ExcelFullIniFile, FileAttribute.Normal).ToLower() = Pcd2ExcelIniFile.ToLower()) Then
            '-> An Ini exists so load it
            LoadIniFile(Pcd2ExcelFullIniFile)
        Else
            bProgressCancelFlag = True
        End If


    End Sub

    Private Sub LoadIniFile(ByRef IniFile As String)
        'UPGRADE_WARNING: Dim has a new behavior. Click for more UpgradeHelpers on Help button
        Dim strTemp As String
        '-> INI file variables
        Dim strResult As String
        Dim lResult As Short
        Dim BufferString As String
        Dim MultiUserMode As Object
        'UPGRADE_WARNING: Couldn't resolve default property of object MultiUserMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        MultiUserMode = Nothing

        ' Every INI value is read through the Windows profile API, so a missing section or key
        ' yields the default given in each call.
        strTemp = "OUTPUTFILE"
        OutputType = CShort(GetPrivateProfileInt(strTemp, "TYPE", 0, IniFile))

        'UPGRADE_WARNING: Couldn't resolve default property of object MultiUserMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not MultiUserMode Then
            'UPGRADE_WARNING: Couldn't resolve default property of object MultiUserMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            bExcelFlag = (OutputType = 0)
            '+++PCD2E-03 - Using seperate flags to make each option work correctly
        Else
            bExcelFlag = False
            '+++
        End If
        ' The destination caption appends a different resource string depending on whether the
        ' output goes to Excel or to a CSV file.
        If bExcelFlag Then
            ToLabel.Text = MyLoadResString(202) & " " & MyLoadResString(103)
        Else
            ToLabel.Text = MyLoadResString(202) & " " & MyLoadResString(104)
        End If
        '+++
        strTemp = "OUTPUTFILE"
        strResult = "SHOW EXCEL"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        ' Only the value 1 turns the Excel window on; any other number leaves it off.
        bShowExcelFlag = lResult = 1
        strTemp = "OUTPUTFILE"
        strResult = "OVERWRITE"
        OverwriteMode = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        strTemp = "OUTPUTFILE"
        strResult = "EXPORT MODE"
        ExportOrExecutionMode = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))

        ' GetPrivateProfileString writes into this preallocated 1024-character buffer and returns
        ' the number of characters copied. Left with that count strips the padding, e.g. a
        ' 12-character name gives the first 12 characters.
        BufferString = Space(1024)
        strTemp = "OUTPUTFILE"
        strResult = "NAME"
        lResult = GetPrivateProfileString(strTemp, strResult, "", BufferString, 1024, IniFile)
        'UPGRADE_WARNING: Couldn't resolve default property of object MultiUserMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If MultiUserMode Then bExcelFlag = False
        ' Only one of the two path variables is filled, chosen by the output type read above.
        If bExcelFlag Then
            ExcelFullFile = Microsoft.VisualBasic.Left(BufferString, lResult)
        Else
            CSVFullFile = Microsoft.VisualBasic.Left(BufferString, lResult)
        End If

        ' A fresh 10-character buffer holds the separator; Trim followed by Left keeps just its
        ' first non-blank character.
        BufferString = Space(10)
        '+++v1.31
        strTemp = "OUTPUTFILE"
        strResult = "SEPARATOR"
        '+++
        lResult = GetPrivateProfileString(strTemp, strResult, "", BufferString, 10, IniFile)
        If lResult > 0 Then
            '+++
            strSeparator = Microsoft.VisualBasic.Left(Trim(BufferString), 1)
        Else
            ' With no separator in the file, the code asks the Windows locale for a value through
            ' a 4-character buffer. Its first character is used only when the returned length
            ' exceeds 1; otherwise a comma is used.
            Dim sziSeparator As String
            Dim LenziSeparator As Integer
            sziSeparator = New String(vbNullChar, 4)
            LenziSeparator = GetLocaleInfo(1024, &HC, sziSeparator, Len(sziSeparator))

            If LenziSeparator > 1 Then
                strSeparator = Microsoft.VisualBasic.Left(sziSeparator, 1)
            Else
                strSeparator = ","
            End If
        End If

        '-> Header parameters
        strTemp = "HEADERS"
        '+++v1.27
        strResult = "PART PROGRAM NAME"
        '+++
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        ' Most header items default to shown (default 1) and are shown only when the value is
        ' exactly 1. Statistic count defaults to hidden.
        bPartProgName = (lResult = 1)
        strResult = "FULL"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        ' The sense is inverted: FULL = 0, or a missing key, selects the short program name.
        bShortName = (lResult = 0)
        '+++v1.27
        strResult = "PART NAME"
        '+++
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        bPartName = (lResult = 1)
        strResult = "REVISION NUMBER"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        bRevisionNumber = (lResult = 1)
        strResult = "SERIAL NUMBER"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        bSerialNumber = (lResult = 1)
        strResult = "STATISTIC COUNT"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        bStatisticCount = (lResult = 1)
        strResult = "DATE&TIME"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        bDateTime = (lResult = 1)


        '-> Dimension
        strTemp = "DIMENSION"
        strResult = "USE STAT"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        ' Both flags are inverted, so they ignore stat and trace fields unless the matching USE
        ' key is nonzero.
        bIgnoreStat = (lResult = 0)
        strResult = "USE TRACEFIELD"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        bIgnoreTraceField = (lResult = 0)
        strResult = "LAYOUT"
        LayoutMode = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        strResult = "UNITS"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        bUnits = (lResult = 1)
        strResult = "FIELD LABEL"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        bFieldsLabel = (lResult = 1)
        strResult = "FIELD LABEL MODE"
        FieldsLabelMode = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))

        '+++V1.49
        strResult = "ALL FIELD LABEL"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        '+++V1.35
        bAllFieldsLabel = (lResult = 1) And bFieldsLabel And (FieldsLabelMode = 1)
        '+++
        ' +++
        strResult = "SEPARATOR"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 1, IniFile))
        bSeparator = (lResult = 1)
        strResult = "IGNORE FCF"
        lResult = CShort(GetPrivateProfileInt(strTemp, strResult, 0, IniFile))
        bIgnoreFCFs = (lResult = 1)
        ' Both layouts read the same keys with the same defaults (header at row 2, column 2; data
        ' at row 9, column 2). Only the section name changes with LayoutMode.
        If LayoutMode = 0 Then
            strTemp = "DIMENSION BY ROW"
            strResult = "HEADER ROW"
            StartHeaderRow = CShort(GetPrivateProfileInt(strTemp, strResult, 2, IniFile))
            strResult = "HEADER COL"
            StartHeaderCol = CShort(GetPrivateProfileInt(strTemp, strResult, 2, IniFile))
            strResult = "DATA ROW"
            StartDataRow = CShort(GetPrivateProfileInt(strTemp, strResult, 9, IniFile))
            strResult = "DATA COL"
            StartDataCol = CShort(GetPrivateProfileInt(strTemp, strResult, 2, IniFile))
        Else
            strTemp = "DIMENSION BY COL"
            strResult = "HEADER ROW"
            StartHeaderRow = CShort(GetPrivateProfileInt(strTemp, strResult, 2, IniFile))
            strResult = "HEADER COL"
            StartHeaderCol = CShort(GetPrivateProfileInt(strTemp, strResult, 2, IniFile))
            strResult = "DATA ROW"
            StartDataRow = CShort(GetPrivateProfileInt(strTemp, strResult, 9, IniFile))
            strResult = "DATA COL"
            StartDataCol = CShort(GetPrivateProfileInt(strTemp, strResult, 2, IniFile))
        End If
        ' The working row and column cursors start at the configured origins, so each load
        ' restarts placement from those cells.
        HeaderCol = StartHeaderCol
        HeaderRow = StartHeaderRow
        DataCol = StartDataCol
        DataRow = StartDataRow

    End Sub

End Class
