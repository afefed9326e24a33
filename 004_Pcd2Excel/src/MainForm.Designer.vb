<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MainForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public WithEvents CancelCommand As System.Windows.Forms.Button
	Public WithEvents ContinueCommand As System.Windows.Forms.Button
	Public WithEvents DefaultsCommand As System.Windows.Forms.Button
	Public WithEvents DCol As System.Windows.Forms.TextBox
	Public WithEvents DRow As System.Windows.Forms.TextBox
	Public WithEvents HCol As System.Windows.Forms.TextBox
	Public WithEvents HRow As System.Windows.Forms.TextBox
	Public WithEvents LabelDataRowCol As System.Windows.Forms.Label
	Public WithEvents LabelHeaderRowCol As System.Windows.Forms.Label
	Public WithEvents FrameRowCol As System.Windows.Forms.GroupBox
	Public WithEvents IgnoreFCFsCheck As System.Windows.Forms.CheckBox
	Public WithEvents AllFieldCheck As System.Windows.Forms.CheckBox
	Public WithEvents FieldLabelCheck As System.Windows.Forms.CheckBox
	Public WithEvents UnitsCheck As System.Windows.Forms.CheckBox
	Public WithEvents _LabelsOption_0 As System.Windows.Forms.RadioButton
	Public WithEvents DimensionSeparatorCheck As System.Windows.Forms.CheckBox
	Public WithEvents _LabelsOption_1 As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CustomizeCommand As System.Windows.Forms.Button
	Public WithEvents CustomOption As System.Windows.Forms.RadioButton
	Public WithEvents ByColumnOption As System.Windows.Forms.RadioButton
	Public WithEvents ByRowOption As System.Windows.Forms.RadioButton
	Public WithEvents DimensionFrame As System.Windows.Forms.GroupBox
	Public WithEvents _NameLenghtOption_1 As System.Windows.Forms.RadioButton
	Public WithEvents _NameLenghtOption_0 As System.Windows.Forms.RadioButton
	Public WithEvents DateTimeCheck As System.Windows.Forms.CheckBox
	Public WithEvents StatCountCheck As System.Windows.Forms.CheckBox
	Public WithEvents SerialNumberCheck As System.Windows.Forms.CheckBox
	Public WithEvents RevisionCheck As System.Windows.Forms.CheckBox
	Public WithEvents PartNameCheck As System.Windows.Forms.CheckBox
	Public WithEvents PartProgramNameCheck As System.Windows.Forms.CheckBox
	Public WithEvents HeadersFrame As System.Windows.Forms.GroupBox
	Public WithEvents OututLayoutFrame As System.Windows.Forms.GroupBox
	Public WithEvents _ExportOrExecutionOption_1 As System.Windows.Forms.RadioButton
	Public WithEvents _ExportOrExecutionOption_0 As System.Windows.Forms.RadioButton
	Public WithEvents MultipleInstanceFrame As System.Windows.Forms.GroupBox
	Public WithEvents txtSeparator As System.Windows.Forms.TextBox
	Public WithEvents ShowExcelCheck As System.Windows.Forms.CheckBox
	Public WithEvents cboxExcel As System.Windows.Forms.RadioButton
	Public WithEvents cboxCSV As System.Windows.Forms.RadioButton
	Public WithEvents lblSeparator As System.Windows.Forms.Label
	Public WithEvents FileTypeFrame As System.Windows.Forms.GroupBox
	Public WithEvents OptionAdd As System.Windows.Forms.RadioButton
	Public WithEvents OptionYES As System.Windows.Forms.RadioButton
	Public WithEvents OptionNO As System.Windows.Forms.RadioButton
	Public WithEvents OverwriteModeFrame As System.Windows.Forms.GroupBox
	Public WithEvents BrowseExcel As System.Windows.Forms.Button
	Public WithEvents OutputFileNameText As System.Windows.Forms.TextBox
	Public WithEvents FileNumberLabel As System.Windows.Forms.Label
	Public WithEvents FileNumberText As System.Windows.Forms.Label
	Public WithEvents FileNameLabel As System.Windows.Forms.Label
	Public WithEvents OutputFileFrame As System.Windows.Forms.GroupBox
	Public WithEvents PartProgramNameText As System.Windows.Forms.Label
	Public WithEvents PartProgramLabel As System.Windows.Forms.Label
	Public WithEvents ExportOrExecutionOption As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents LabelsOption As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents NameLenghtOption As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContinueCommand = New System.Windows.Forms.Button()
        Me.DefaultsCommand = New System.Windows.Forms.Button()
        Me.IgnoreFCFsCheck = New System.Windows.Forms.CheckBox()
        Me.FieldLabelCheck = New System.Windows.Forms.CheckBox()
        Me._LabelsOption_0 = New System.Windows.Forms.RadioButton()
        Me._LabelsOption_1 = New System.Windows.Forms.RadioButton()
        Me.CustomizeCommand = New System.Windows.Forms.Button()
        Me.CustomOption = New System.Windows.Forms.RadioButton()
        Me.ByColumnOption = New System.Windows.Forms.RadioButton()
        Me.ByRowOption = New System.Windows.Forms.RadioButton()
        Me.DateTimeCheck = New System.Windows.Forms.CheckBox()
        Me.StatCountCheck = New System.Windows.Forms.CheckBox()
        Me.SerialNumberCheck = New System.Windows.Forms.CheckBox()
        Me.RevisionCheck = New System.Windows.Forms.CheckBox()
        Me.PartNameCheck = New System.Windows.Forms.CheckBox()
        Me.PartProgramNameCheck = New System.Windows.Forms.CheckBox()
        Me.cboxCSV = New System.Windows.Forms.RadioButton()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.CancelCommand = New System.Windows.Forms.Button()
        Me.OututLayoutFrame = New System.Windows.Forms.GroupBox()
        Me.DimensionFrame = New System.Windows.Forms.GroupBox()
        Me.FrameRowCol = New System.Windows.Forms.GroupBox()
        Me.DCol = New System.Windows.Forms.TextBox()
        Me.DRow = New System.Windows.Forms.TextBox()
        Me.HCol = New System.Windows.Forms.TextBox()
        Me.HRow = New System.Windows.Forms.TextBox()
        Me.LabelDataRowCol = New System.Windows.Forms.Label()
        Me.LabelHeaderRowCol = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.AllFieldCheck = New System.Windows.Forms.CheckBox()
        Me.UnitsCheck = New System.Windows.Forms.CheckBox()
        Me.DimensionSeparatorCheck = New System.Windows.Forms.CheckBox()
        Me.HeadersFrame = New System.Windows.Forms.GroupBox()
        Me._NameLenghtOption_1 = New System.Windows.Forms.RadioButton()
        Me._NameLenghtOption_0 = New System.Windows.Forms.RadioButton()
        Me.OutputFileFrame = New System.Windows.Forms.GroupBox()
        Me.MultipleInstanceFrame = New System.Windows.Forms.GroupBox()
        Me._ExportOrExecutionOption_1 = New System.Windows.Forms.RadioButton()
        Me._ExportOrExecutionOption_0 = New System.Windows.Forms.RadioButton()
        Me.FileTypeFrame = New System.Windows.Forms.GroupBox()
        Me.txtSeparator = New System.Windows.Forms.TextBox()
        Me.ShowExcelCheck = New System.Windows.Forms.CheckBox()
        Me.cboxExcel = New System.Windows.Forms.RadioButton()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.OverwriteModeFrame = New System.Windows.Forms.GroupBox()
        Me.OptionAdd = New System.Windows.Forms.RadioButton()
        Me.OptionYES = New System.Windows.Forms.RadioButton()
        Me.OptionNO = New System.Windows.Forms.RadioButton()
        Me.BrowseExcel = New System.Windows.Forms.Button()
        Me.OutputFileNameText = New System.Windows.Forms.TextBox()
        Me.FileNumberLabel = New System.Windows.Forms.Label()
        Me.FileNumberText = New System.Windows.Forms.Label()
        Me.FileNameLabel = New System.Windows.Forms.Label()
        Me.PartProgramNameText = New System.Windows.Forms.Label()
        Me.PartProgramLabel = New System.Windows.Forms.Label()
        Me.ExportOrExecutionOption = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.LabelsOption = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.NameLenghtOption = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.StatisticFrame = New System.Windows.Forms.GroupBox()
        Me.UseTraceFieldCheck = New System.Windows.Forms.CheckBox()
        Me.UseStatCheck = New System.Windows.Forms.CheckBox()
        Me.OututLayoutFrame.SuspendLayout()
        Me.DimensionFrame.SuspendLayout()
        Me.FrameRowCol.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.HeadersFrame.SuspendLayout()
        Me.OutputFileFrame.SuspendLayout()
        Me.MultipleInstanceFrame.SuspendLayout()
        Me.FileTypeFrame.SuspendLayout()
        Me.OverwriteModeFrame.SuspendLayout()
        CType(Me.ExportOrExecutionOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelsOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameLenghtOption, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatisticFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContinueCommand
        '
        Me.ContinueCommand.AutoSize = True
        Me.ContinueCommand.BackColor = System.Drawing.SystemColors.Control
        Me.ContinueCommand.Cursor = System.Windows.Forms.Cursors.Default
        Me.ContinueCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContinueCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ContinueCommand.Location = New System.Drawing.Point(843, 601)
        Me.ContinueCommand.Margin = New System.Windows.Forms.Padding(4)
        Me.ContinueCommand.Name = "ContinueCommand"
        Me.ContinueCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ContinueCommand.Size = New System.Drawing.Size(101, 31)
        Me.ContinueCommand.TabIndex = 27
        Me.ContinueCommand.Text = "Continue"
        Me.ToolTip1.SetToolTip(Me.ContinueCommand, "Generate output")
        Me.ContinueCommand.UseVisualStyleBackColor = False
        '
        'DefaultsCommand
        '
        Me.DefaultsCommand.AutoSize = True
        Me.DefaultsCommand.BackColor = System.Drawing.SystemColors.Control
        Me.DefaultsCommand.Cursor = System.Windows.Forms.Cursors.Default
        Me.DefaultsCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefaultsCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DefaultsCommand.Location = New System.Drawing.Point(10, 603)
        Me.DefaultsCommand.Margin = New System.Windows.Forms.Padding(4)
        Me.DefaultsCommand.Name = "DefaultsCommand"
        Me.DefaultsCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DefaultsCommand.Size = New System.Drawing.Size(180, 31)
        Me.DefaultsCommand.TabIndex = 26
        Me.DefaultsCommand.Text = "&Defaults"
        Me.ToolTip1.SetToolTip(Me.DefaultsCommand, "Set cuttent settings as default settings.")
        Me.DefaultsCommand.UseVisualStyleBackColor = False
        '
        'IgnoreFCFsCheck
        '
        Me.IgnoreFCFsCheck.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreFCFsCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreFCFsCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreFCFsCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreFCFsCheck.Location = New System.Drawing.Point(10, 19)
        Me.IgnoreFCFsCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.IgnoreFCFsCheck.Name = "IgnoreFCFsCheck"
        Me.IgnoreFCFsCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreFCFsCheck.Size = New System.Drawing.Size(288, 21)
        Me.IgnoreFCFsCheck.TabIndex = 54
        Me.IgnoreFCFsCheck.Text = "Ignore FCFs"
        Me.ToolTip1.SetToolTip(Me.IgnoreFCFsCheck, "Do not include FCF dimension fields in the output.")
        Me.IgnoreFCFsCheck.UseVisualStyleBackColor = False
        '
        'FieldLabelCheck
        '
        Me.FieldLabelCheck.BackColor = System.Drawing.SystemColors.Control
        Me.FieldLabelCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.FieldLabelCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FieldLabelCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FieldLabelCheck.Location = New System.Drawing.Point(10, 65)
        Me.FieldLabelCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.FieldLabelCheck.Name = "FieldLabelCheck"
        Me.FieldLabelCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FieldLabelCheck.Size = New System.Drawing.Size(288, 21)
        Me.FieldLabelCheck.TabIndex = 36
        Me.FieldLabelCheck.Text = "Fields label"
        Me.ToolTip1.SetToolTip(Me.FieldLabelCheck, "Include dimension fields label in the output.")
        Me.FieldLabelCheck.UseVisualStyleBackColor = False
        '
        '_LabelsOption_0
        '
        Me._LabelsOption_0.BackColor = System.Drawing.SystemColors.Control
        Me._LabelsOption_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelsOption_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._LabelsOption_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelsOption.SetIndex(Me._LabelsOption_0, CType(0, Short))
        Me._LabelsOption_0.Location = New System.Drawing.Point(30, 88)
        Me._LabelsOption_0.Margin = New System.Windows.Forms.Padding(4)
        Me._LabelsOption_0.Name = "_LabelsOption_0"
        Me._LabelsOption_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelsOption_0.Size = New System.Drawing.Size(268, 21)
        Me._LabelsOption_0.TabIndex = 34
        Me._LabelsOption_0.TabStop = True
        Me._LabelsOption_0.Text = "Once"
        Me.ToolTip1.SetToolTip(Me._LabelsOption_0, "Include dimension fields label only once (for all dimension)")
        Me._LabelsOption_0.UseVisualStyleBackColor = False
        '
        '_LabelsOption_1
        '
        Me._LabelsOption_1.BackColor = System.Drawing.SystemColors.Control
        Me._LabelsOption_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelsOption_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._LabelsOption_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelsOption.SetIndex(Me._LabelsOption_1, CType(1, Short))
        Me._LabelsOption_1.Location = New System.Drawing.Point(30, 111)
        Me._LabelsOption_1.Margin = New System.Windows.Forms.Padding(4)
        Me._LabelsOption_1.Name = "_LabelsOption_1"
        Me._LabelsOption_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelsOption_1.Size = New System.Drawing.Size(268, 21)
        Me._LabelsOption_1.TabIndex = 32
        Me._LabelsOption_1.TabStop = True
        Me._LabelsOption_1.Text = "Always"
        Me.ToolTip1.SetToolTip(Me._LabelsOption_1, "Include dimension fields label fer every dimension")
        Me._LabelsOption_1.UseVisualStyleBackColor = False
        '
        'CustomizeCommand
        '
        Me.CustomizeCommand.AutoSize = True
        Me.CustomizeCommand.BackColor = System.Drawing.SystemColors.Control
        Me.CustomizeCommand.Cursor = System.Windows.Forms.Cursors.Default
        Me.CustomizeCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomizeCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustomizeCommand.Location = New System.Drawing.Point(209, 603)
        Me.CustomizeCommand.Margin = New System.Windows.Forms.Padding(4)
        Me.CustomizeCommand.Name = "CustomizeCommand"
        Me.CustomizeCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CustomizeCommand.Size = New System.Drawing.Size(180, 32)
        Me.CustomizeCommand.TabIndex = 25
        Me.CustomizeCommand.Text = "Customize"
        Me.ToolTip1.SetToolTip(Me.CustomizeCommand, "Creates or selects a customized ouput Layout")
        Me.CustomizeCommand.UseVisualStyleBackColor = False
        Me.CustomizeCommand.Visible = False
        '
        'CustomOption
        '
        Me.CustomOption.BackColor = System.Drawing.SystemColors.Control
        Me.CustomOption.Cursor = System.Windows.Forms.Cursors.Default
        Me.CustomOption.Enabled = False
        Me.CustomOption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustomOption.Location = New System.Drawing.Point(10, 66)
        Me.CustomOption.Margin = New System.Windows.Forms.Padding(4)
        Me.CustomOption.Name = "CustomOption"
        Me.CustomOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CustomOption.Size = New System.Drawing.Size(317, 21)
        Me.CustomOption.TabIndex = 24
        Me.CustomOption.TabStop = True
        Me.CustomOption.Text = "Custom"
        Me.ToolTip1.SetToolTip(Me.CustomOption, "Output dimension data using custom layout.")
        Me.CustomOption.UseVisualStyleBackColor = False
        Me.CustomOption.Visible = False
        '
        'ByColumnOption
        '
        Me.ByColumnOption.BackColor = System.Drawing.SystemColors.Control
        Me.ByColumnOption.Cursor = System.Windows.Forms.Cursors.Default
        Me.ByColumnOption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ByColumnOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ByColumnOption.Location = New System.Drawing.Point(10, 43)
        Me.ByColumnOption.Margin = New System.Windows.Forms.Padding(4)
        Me.ByColumnOption.Name = "ByColumnOption"
        Me.ByColumnOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ByColumnOption.Size = New System.Drawing.Size(312, 21)
        Me.ByColumnOption.TabIndex = 23
        Me.ByColumnOption.TabStop = True
        Me.ByColumnOption.Text = "By column"
        Me.ToolTip1.SetToolTip(Me.ByColumnOption, "Output dimension data by column.")
        Me.ByColumnOption.UseVisualStyleBackColor = False
        '
        'ByRowOption
        '
        Me.ByRowOption.BackColor = System.Drawing.SystemColors.Control
        Me.ByRowOption.Cursor = System.Windows.Forms.Cursors.Default
        Me.ByRowOption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ByRowOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ByRowOption.Location = New System.Drawing.Point(10, 20)
        Me.ByRowOption.Margin = New System.Windows.Forms.Padding(4)
        Me.ByRowOption.Name = "ByRowOption"
        Me.ByRowOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ByRowOption.Size = New System.Drawing.Size(309, 21)
        Me.ByRowOption.TabIndex = 22
        Me.ByRowOption.TabStop = True
        Me.ByRowOption.Text = "By row"
        Me.ToolTip1.SetToolTip(Me.ByRowOption, "Output dimension data by row.")
        Me.ByRowOption.UseVisualStyleBackColor = False
        '
        'DateTimeCheck
        '
        Me.DateTimeCheck.BackColor = System.Drawing.SystemColors.Control
        Me.DateTimeCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.DateTimeCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimeCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DateTimeCheck.Location = New System.Drawing.Point(10, 191)
        Me.DateTimeCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.DateTimeCheck.Name = "DateTimeCheck"
        Me.DateTimeCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DateTimeCheck.Size = New System.Drawing.Size(232, 21)
        Me.DateTimeCheck.TabIndex = 20
        Me.DateTimeCheck.Text = "Date and time"
        Me.ToolTip1.SetToolTip(Me.DateTimeCheck, "Include date and time in the output")
        Me.DateTimeCheck.UseVisualStyleBackColor = False
        '
        'StatCountCheck
        '
        Me.StatCountCheck.BackColor = System.Drawing.SystemColors.Control
        Me.StatCountCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.StatCountCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatCountCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StatCountCheck.Location = New System.Drawing.Point(10, 168)
        Me.StatCountCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.StatCountCheck.Name = "StatCountCheck"
        Me.StatCountCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatCountCheck.Size = New System.Drawing.Size(232, 21)
        Me.StatCountCheck.TabIndex = 19
        Me.StatCountCheck.Text = "Statistics count"
        Me.ToolTip1.SetToolTip(Me.StatCountCheck, "Include the statistic counter in the output.")
        Me.StatCountCheck.UseVisualStyleBackColor = False
        '
        'SerialNumberCheck
        '
        Me.SerialNumberCheck.BackColor = System.Drawing.SystemColors.Control
        Me.SerialNumberCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.SerialNumberCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerialNumberCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SerialNumberCheck.Location = New System.Drawing.Point(10, 145)
        Me.SerialNumberCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.SerialNumberCheck.Name = "SerialNumberCheck"
        Me.SerialNumberCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SerialNumberCheck.Size = New System.Drawing.Size(232, 21)
        Me.SerialNumberCheck.TabIndex = 18
        Me.SerialNumberCheck.Text = "Serial number"
        Me.ToolTip1.SetToolTip(Me.SerialNumberCheck, "Include the serial number in the output.")
        Me.SerialNumberCheck.UseVisualStyleBackColor = False
        '
        'RevisionCheck
        '
        Me.RevisionCheck.BackColor = System.Drawing.SystemColors.Control
        Me.RevisionCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.RevisionCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RevisionCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RevisionCheck.Location = New System.Drawing.Point(10, 122)
        Me.RevisionCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.RevisionCheck.Name = "RevisionCheck"
        Me.RevisionCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RevisionCheck.Size = New System.Drawing.Size(232, 21)
        Me.RevisionCheck.TabIndex = 17
        Me.RevisionCheck.Text = "Revision number"
        Me.ToolTip1.SetToolTip(Me.RevisionCheck, "Include the revision number in the output.")
        Me.RevisionCheck.UseVisualStyleBackColor = False
        '
        'PartNameCheck
        '
        Me.PartNameCheck.BackColor = System.Drawing.SystemColors.Control
        Me.PartNameCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.PartNameCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartNameCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PartNameCheck.Location = New System.Drawing.Point(10, 99)
        Me.PartNameCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.PartNameCheck.Name = "PartNameCheck"
        Me.PartNameCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PartNameCheck.Size = New System.Drawing.Size(232, 21)
        Me.PartNameCheck.TabIndex = 16
        Me.PartNameCheck.Text = "Part name"
        Me.ToolTip1.SetToolTip(Me.PartNameCheck, "Include the part name in the output.")
        Me.PartNameCheck.UseVisualStyleBackColor = False
        '
        'PartProgramNameCheck
        '
        Me.PartProgramNameCheck.BackColor = System.Drawing.SystemColors.Control
        Me.PartProgramNameCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.PartProgramNameCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartProgramNameCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PartProgramNameCheck.Location = New System.Drawing.Point(10, 20)
        Me.PartProgramNameCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.PartProgramNameCheck.Name = "PartProgramNameCheck"
        Me.PartProgramNameCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PartProgramNameCheck.Size = New System.Drawing.Size(232, 21)
        Me.PartProgramNameCheck.TabIndex = 15
        Me.PartProgramNameCheck.Text = "Part program name"
        Me.ToolTip1.SetToolTip(Me.PartProgramNameCheck, "Include the part program name in the output.")
        Me.PartProgramNameCheck.UseVisualStyleBackColor = False
        '
        'cboxCSV
        '
        Me.cboxCSV.BackColor = System.Drawing.SystemColors.Control
        Me.cboxCSV.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboxCSV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboxCSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboxCSV.Location = New System.Drawing.Point(11, 43)
        Me.cboxCSV.Margin = New System.Windows.Forms.Padding(4)
        Me.cboxCSV.Name = "cboxCSV"
        Me.cboxCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboxCSV.Size = New System.Drawing.Size(163, 21)
        Me.cboxCSV.TabIndex = 12
        Me.cboxCSV.TabStop = True
        Me.cboxCSV.Text = "&CSV"
        Me.ToolTip1.SetToolTip(Me.cboxCSV, "Comma Separed Values")
        Me.cboxCSV.UseVisualStyleBackColor = False
        '
        'CancelCommand
        '
        Me.CancelCommand.AutoSize = True
        Me.CancelCommand.BackColor = System.Drawing.SystemColors.Control
        Me.CancelCommand.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelCommand.Location = New System.Drawing.Point(731, 601)
        Me.CancelCommand.Margin = New System.Windows.Forms.Padding(4)
        Me.CancelCommand.Name = "CancelCommand"
        Me.CancelCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelCommand.Size = New System.Drawing.Size(101, 31)
        Me.CancelCommand.TabIndex = 28
        Me.CancelCommand.Text = "Cancel"
        Me.CancelCommand.UseVisualStyleBackColor = False
        '
        'OututLayoutFrame
        '
        Me.OututLayoutFrame.BackColor = System.Drawing.SystemColors.Control
        Me.OututLayoutFrame.Controls.Add(Me.DimensionFrame)
        Me.OututLayoutFrame.Controls.Add(Me.HeadersFrame)
        Me.OututLayoutFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OututLayoutFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OututLayoutFrame.Location = New System.Drawing.Point(10, 310)
        Me.OututLayoutFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.OututLayoutFrame.Name = "OututLayoutFrame"
        Me.OututLayoutFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.OututLayoutFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OututLayoutFrame.Size = New System.Drawing.Size(934, 283)
        Me.OututLayoutFrame.TabIndex = 3
        Me.OututLayoutFrame.TabStop = False
        Me.OututLayoutFrame.Text = "Output layout"
        '
        'DimensionFrame
        '
        Me.DimensionFrame.BackColor = System.Drawing.SystemColors.Control
        Me.DimensionFrame.Controls.Add(Me.FrameRowCol)
        Me.DimensionFrame.Controls.Add(Me.Frame1)
        Me.DimensionFrame.Controls.Add(Me.CustomOption)
        Me.DimensionFrame.Controls.Add(Me.ByColumnOption)
        Me.DimensionFrame.Controls.Add(Me.ByRowOption)
        Me.DimensionFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DimensionFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DimensionFrame.Location = New System.Drawing.Point(264, 23)
        Me.DimensionFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.DimensionFrame.Name = "DimensionFrame"
        Me.DimensionFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.DimensionFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DimensionFrame.Size = New System.Drawing.Size(656, 246)
        Me.DimensionFrame.TabIndex = 21
        Me.DimensionFrame.TabStop = False
        Me.DimensionFrame.Text = "Dimension"
        '
        'FrameRowCol
        '
        Me.FrameRowCol.BackColor = System.Drawing.SystemColors.Control
        Me.FrameRowCol.Controls.Add(Me.DCol)
        Me.FrameRowCol.Controls.Add(Me.DRow)
        Me.FrameRowCol.Controls.Add(Me.HCol)
        Me.FrameRowCol.Controls.Add(Me.HRow)
        Me.FrameRowCol.Controls.Add(Me.LabelDataRowCol)
        Me.FrameRowCol.Controls.Add(Me.LabelHeaderRowCol)
        Me.FrameRowCol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameRowCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameRowCol.Location = New System.Drawing.Point(10, 90)
        Me.FrameRowCol.Margin = New System.Windows.Forms.Padding(4)
        Me.FrameRowCol.Name = "FrameRowCol"
        Me.FrameRowCol.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameRowCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameRowCol.Size = New System.Drawing.Size(312, 145)
        Me.FrameRowCol.TabIndex = 37
        Me.FrameRowCol.TabStop = False
        '
        'DCol
        '
        Me.DCol.AcceptsReturn = True
        Me.DCol.BackColor = System.Drawing.SystemColors.Window
        Me.DCol.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DCol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DCol.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DCol.Location = New System.Drawing.Point(110, 108)
        Me.DCol.Margin = New System.Windows.Forms.Padding(4)
        Me.DCol.MaxLength = 0
        Me.DCol.Name = "DCol"
        Me.DCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DCol.Size = New System.Drawing.Size(70, 23)
        Me.DCol.TabIndex = 43
        '
        'DRow
        '
        Me.DRow.AcceptsReturn = True
        Me.DRow.BackColor = System.Drawing.SystemColors.Window
        Me.DRow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DRow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DRow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DRow.Location = New System.Drawing.Point(15, 108)
        Me.DRow.Margin = New System.Windows.Forms.Padding(4)
        Me.DRow.MaxLength = 0
        Me.DRow.Name = "DRow"
        Me.DRow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DRow.Size = New System.Drawing.Size(70, 23)
        Me.DRow.TabIndex = 42
        '
        'HCol
        '
        Me.HCol.AcceptsReturn = True
        Me.HCol.BackColor = System.Drawing.SystemColors.Window
        Me.HCol.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.HCol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HCol.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HCol.Location = New System.Drawing.Point(110, 44)
        Me.HCol.Margin = New System.Windows.Forms.Padding(4)
        Me.HCol.MaxLength = 0
        Me.HCol.Name = "HCol"
        Me.HCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HCol.Size = New System.Drawing.Size(70, 23)
        Me.HCol.TabIndex = 40
        '
        'HRow
        '
        Me.HRow.AcceptsReturn = True
        Me.HRow.BackColor = System.Drawing.SystemColors.Window
        Me.HRow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.HRow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HRow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HRow.Location = New System.Drawing.Point(15, 44)
        Me.HRow.Margin = New System.Windows.Forms.Padding(4)
        Me.HRow.MaxLength = 0
        Me.HRow.Name = "HRow"
        Me.HRow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HRow.Size = New System.Drawing.Size(70, 23)
        Me.HRow.TabIndex = 39
        '
        'LabelDataRowCol
        '
        Me.LabelDataRowCol.BackColor = System.Drawing.SystemColors.Control
        Me.LabelDataRowCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDataRowCol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDataRowCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDataRowCol.Location = New System.Drawing.Point(12, 69)
        Me.LabelDataRowCol.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDataRowCol.Name = "LabelDataRowCol"
        Me.LabelDataRowCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDataRowCol.Size = New System.Drawing.Size(293, 35)
        Me.LabelDataRowCol.TabIndex = 41
        Me.LabelDataRowCol.Text = "Data start row and column:"
        Me.LabelDataRowCol.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelHeaderRowCol
        '
        Me.LabelHeaderRowCol.BackColor = System.Drawing.SystemColors.Control
        Me.LabelHeaderRowCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelHeaderRowCol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHeaderRowCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeaderRowCol.Location = New System.Drawing.Point(12, 10)
        Me.LabelHeaderRowCol.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHeaderRowCol.Name = "LabelHeaderRowCol"
        Me.LabelHeaderRowCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelHeaderRowCol.Size = New System.Drawing.Size(293, 31)
        Me.LabelHeaderRowCol.TabIndex = 38
        Me.LabelHeaderRowCol.Text = "Header start row and column:"
        Me.LabelHeaderRowCol.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.IgnoreFCFsCheck)
        Me.Frame1.Controls.Add(Me.AllFieldCheck)
        Me.Frame1.Controls.Add(Me.FieldLabelCheck)
        Me.Frame1.Controls.Add(Me.UnitsCheck)
        Me.Frame1.Controls.Add(Me._LabelsOption_0)
        Me.Frame1.Controls.Add(Me.DimensionSeparatorCheck)
        Me.Frame1.Controls.Add(Me._LabelsOption_1)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(331, 17)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(311, 218)
        Me.Frame1.TabIndex = 31
        Me.Frame1.TabStop = False
        '
        'AllFieldCheck
        '
        Me.AllFieldCheck.BackColor = System.Drawing.SystemColors.Control
        Me.AllFieldCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.AllFieldCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AllFieldCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AllFieldCheck.Location = New System.Drawing.Point(10, 134)
        Me.AllFieldCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.AllFieldCheck.Name = "AllFieldCheck"
        Me.AllFieldCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AllFieldCheck.Size = New System.Drawing.Size(288, 21)
        Me.AllFieldCheck.TabIndex = 46
        Me.AllFieldCheck.Text = "All fields"
        Me.AllFieldCheck.UseVisualStyleBackColor = False
        '
        'UnitsCheck
        '
        Me.UnitsCheck.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.UnitsCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitsCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UnitsCheck.Location = New System.Drawing.Point(10, 42)
        Me.UnitsCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.UnitsCheck.Name = "UnitsCheck"
        Me.UnitsCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UnitsCheck.Size = New System.Drawing.Size(288, 21)
        Me.UnitsCheck.TabIndex = 35
        Me.UnitsCheck.Text = "Units"
        Me.UnitsCheck.UseVisualStyleBackColor = False
        '
        'DimensionSeparatorCheck
        '
        Me.DimensionSeparatorCheck.BackColor = System.Drawing.SystemColors.Control
        Me.DimensionSeparatorCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.DimensionSeparatorCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DimensionSeparatorCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DimensionSeparatorCheck.Location = New System.Drawing.Point(10, 157)
        Me.DimensionSeparatorCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.DimensionSeparatorCheck.Name = "DimensionSeparatorCheck"
        Me.DimensionSeparatorCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DimensionSeparatorCheck.Size = New System.Drawing.Size(297, 21)
        Me.DimensionSeparatorCheck.TabIndex = 33
        Me.DimensionSeparatorCheck.Text = "Blank row/column between dimensions"
        Me.DimensionSeparatorCheck.UseVisualStyleBackColor = False
        '
        'HeadersFrame
        '
        Me.HeadersFrame.BackColor = System.Drawing.SystemColors.Control
        Me.HeadersFrame.Controls.Add(Me._NameLenghtOption_1)
        Me.HeadersFrame.Controls.Add(Me._NameLenghtOption_0)
        Me.HeadersFrame.Controls.Add(Me.DateTimeCheck)
        Me.HeadersFrame.Controls.Add(Me.StatCountCheck)
        Me.HeadersFrame.Controls.Add(Me.SerialNumberCheck)
        Me.HeadersFrame.Controls.Add(Me.RevisionCheck)
        Me.HeadersFrame.Controls.Add(Me.PartNameCheck)
        Me.HeadersFrame.Controls.Add(Me.PartProgramNameCheck)
        Me.HeadersFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadersFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeadersFrame.Location = New System.Drawing.Point(10, 23)
        Me.HeadersFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.HeadersFrame.Name = "HeadersFrame"
        Me.HeadersFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.HeadersFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HeadersFrame.Size = New System.Drawing.Size(246, 246)
        Me.HeadersFrame.TabIndex = 14
        Me.HeadersFrame.TabStop = False
        Me.HeadersFrame.Text = "Headers"
        '
        '_NameLenghtOption_1
        '
        Me._NameLenghtOption_1.BackColor = System.Drawing.SystemColors.Control
        Me._NameLenghtOption_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLenghtOption_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLenghtOption_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NameLenghtOption.SetIndex(Me._NameLenghtOption_1, CType(1, Short))
        Me._NameLenghtOption_1.Location = New System.Drawing.Point(40, 66)
        Me._NameLenghtOption_1.Margin = New System.Windows.Forms.Padding(4)
        Me._NameLenghtOption_1.Name = "_NameLenghtOption_1"
        Me._NameLenghtOption_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLenghtOption_1.Size = New System.Drawing.Size(202, 21)
        Me._NameLenghtOption_1.TabIndex = 30
        Me._NameLenghtOption_1.TabStop = True
        Me._NameLenghtOption_1.Text = "Full"
        Me._NameLenghtOption_1.UseVisualStyleBackColor = False
        '
        '_NameLenghtOption_0
        '
        Me._NameLenghtOption_0.BackColor = System.Drawing.SystemColors.Control
        Me._NameLenghtOption_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLenghtOption_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLenghtOption_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NameLenghtOption.SetIndex(Me._NameLenghtOption_0, CType(0, Short))
        Me._NameLenghtOption_0.Location = New System.Drawing.Point(40, 43)
        Me._NameLenghtOption_0.Margin = New System.Windows.Forms.Padding(4)
        Me._NameLenghtOption_0.Name = "_NameLenghtOption_0"
        Me._NameLenghtOption_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLenghtOption_0.Size = New System.Drawing.Size(202, 21)
        Me._NameLenghtOption_0.TabIndex = 29
        Me._NameLenghtOption_0.TabStop = True
        Me._NameLenghtOption_0.Text = "Short"
        Me._NameLenghtOption_0.UseVisualStyleBackColor = False
        '
        'OutputFileFrame
        '
        Me.OutputFileFrame.BackColor = System.Drawing.SystemColors.Control
        Me.OutputFileFrame.Controls.Add(Me.StatisticFrame)
        Me.OutputFileFrame.Controls.Add(Me.MultipleInstanceFrame)
        Me.OutputFileFrame.Controls.Add(Me.FileTypeFrame)
        Me.OutputFileFrame.Controls.Add(Me.OverwriteModeFrame)
        Me.OutputFileFrame.Controls.Add(Me.BrowseExcel)
        Me.OutputFileFrame.Controls.Add(Me.OutputFileNameText)
        Me.OutputFileFrame.Controls.Add(Me.FileNumberLabel)
        Me.OutputFileFrame.Controls.Add(Me.FileNumberText)
        Me.OutputFileFrame.Controls.Add(Me.FileNameLabel)
        Me.OutputFileFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputFileFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputFileFrame.Location = New System.Drawing.Point(10, 54)
        Me.OutputFileFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.OutputFileFrame.Name = "OutputFileFrame"
        Me.OutputFileFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.OutputFileFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OutputFileFrame.Size = New System.Drawing.Size(934, 248)
        Me.OutputFileFrame.TabIndex = 2
        Me.OutputFileFrame.TabStop = False
        Me.OutputFileFrame.Text = "Output file"
        '
        'MultipleInstanceFrame
        '
        Me.MultipleInstanceFrame.BackColor = System.Drawing.SystemColors.Control
        Me.MultipleInstanceFrame.Controls.Add(Me._ExportOrExecutionOption_1)
        Me.MultipleInstanceFrame.Controls.Add(Me._ExportOrExecutionOption_0)
        Me.MultipleInstanceFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MultipleInstanceFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MultipleInstanceFrame.Location = New System.Drawing.Point(390, 80)
        Me.MultipleInstanceFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.MultipleInstanceFrame.Name = "MultipleInstanceFrame"
        Me.MultipleInstanceFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.MultipleInstanceFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MultipleInstanceFrame.Size = New System.Drawing.Size(361, 76)
        Me.MultipleInstanceFrame.TabIndex = 47
        Me.MultipleInstanceFrame.TabStop = False
        Me.MultipleInstanceFrame.Text = "Export Multiple Instances"
        '
        '_ExportOrExecutionOption_1
        '
        Me._ExportOrExecutionOption_1.BackColor = System.Drawing.SystemColors.Control
        Me._ExportOrExecutionOption_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._ExportOrExecutionOption_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ExportOrExecutionOption_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportOrExecutionOption.SetIndex(Me._ExportOrExecutionOption_1, CType(1, Short))
        Me._ExportOrExecutionOption_1.Location = New System.Drawing.Point(10, 43)
        Me._ExportOrExecutionOption_1.Margin = New System.Windows.Forms.Padding(4)
        Me._ExportOrExecutionOption_1.Name = "_ExportOrExecutionOption_1"
        Me._ExportOrExecutionOption_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ExportOrExecutionOption_1.Size = New System.Drawing.Size(347, 21)
        Me._ExportOrExecutionOption_1.TabIndex = 49
        Me._ExportOrExecutionOption_1.TabStop = True
        Me._ExportOrExecutionOption_1.Text = "By execution"
        Me._ExportOrExecutionOption_1.UseVisualStyleBackColor = False
        '
        '_ExportOrExecutionOption_0
        '
        Me._ExportOrExecutionOption_0.BackColor = System.Drawing.SystemColors.Control
        Me._ExportOrExecutionOption_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._ExportOrExecutionOption_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ExportOrExecutionOption_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportOrExecutionOption.SetIndex(Me._ExportOrExecutionOption_0, CType(0, Short))
        Me._ExportOrExecutionOption_0.Location = New System.Drawing.Point(10, 20)
        Me._ExportOrExecutionOption_0.Margin = New System.Windows.Forms.Padding(4)
        Me._ExportOrExecutionOption_0.Name = "_ExportOrExecutionOption_0"
        Me._ExportOrExecutionOption_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ExportOrExecutionOption_0.Size = New System.Drawing.Size(347, 21)
        Me._ExportOrExecutionOption_0.TabIndex = 48
        Me._ExportOrExecutionOption_0.TabStop = True
        Me._ExportOrExecutionOption_0.Text = "By position"
        Me._ExportOrExecutionOption_0.UseVisualStyleBackColor = False
        '
        'FileTypeFrame
        '
        Me.FileTypeFrame.BackColor = System.Drawing.SystemColors.Control
        Me.FileTypeFrame.Controls.Add(Me.txtSeparator)
        Me.FileTypeFrame.Controls.Add(Me.ShowExcelCheck)
        Me.FileTypeFrame.Controls.Add(Me.cboxExcel)
        Me.FileTypeFrame.Controls.Add(Me.cboxCSV)
        Me.FileTypeFrame.Controls.Add(Me.lblSeparator)
        Me.FileTypeFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileTypeFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileTypeFrame.Location = New System.Drawing.Point(13, 80)
        Me.FileTypeFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.FileTypeFrame.Name = "FileTypeFrame"
        Me.FileTypeFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.FileTypeFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileTypeFrame.Size = New System.Drawing.Size(178, 158)
        Me.FileTypeFrame.TabIndex = 11
        Me.FileTypeFrame.TabStop = False
        Me.FileTypeFrame.Text = "Type"
        '
        'txtSeparator
        '
        Me.txtSeparator.AcceptsReturn = True
        Me.txtSeparator.BackColor = System.Drawing.SystemColors.Window
        Me.txtSeparator.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSeparator.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparator.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSeparator.Location = New System.Drawing.Point(127, 98)
        Me.txtSeparator.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSeparator.MaxLength = 0
        Me.txtSeparator.Name = "txtSeparator"
        Me.txtSeparator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSeparator.Size = New System.Drawing.Size(40, 22)
        Me.txtSeparator.TabIndex = 56
        Me.txtSeparator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ShowExcelCheck
        '
        Me.ShowExcelCheck.BackColor = System.Drawing.SystemColors.Control
        Me.ShowExcelCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.ShowExcelCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowExcelCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowExcelCheck.Location = New System.Drawing.Point(5, 70)
        Me.ShowExcelCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.ShowExcelCheck.Name = "ShowExcelCheck"
        Me.ShowExcelCheck.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ShowExcelCheck.Size = New System.Drawing.Size(163, 21)
        Me.ShowExcelCheck.TabIndex = 50
        Me.ShowExcelCheck.Text = "Show Excel"
        Me.ShowExcelCheck.UseVisualStyleBackColor = False
        '
        'cboxExcel
        '
        Me.cboxExcel.BackColor = System.Drawing.SystemColors.Control
        Me.cboxExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboxExcel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboxExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboxExcel.Location = New System.Drawing.Point(11, 20)
        Me.cboxExcel.Margin = New System.Windows.Forms.Padding(4)
        Me.cboxExcel.Name = "cboxExcel"
        Me.cboxExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboxExcel.Size = New System.Drawing.Size(163, 21)
        Me.cboxExcel.TabIndex = 13
        Me.cboxExcel.TabStop = True
        Me.cboxExcel.Text = "&Excel"
        Me.cboxExcel.UseVisualStyleBackColor = False
        '
        'lblSeparator
        '
        Me.lblSeparator.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeparator.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeparator.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeparator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeparator.Location = New System.Drawing.Point(9, 100)
        Me.lblSeparator.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSeparator.Size = New System.Drawing.Size(115, 21)
        Me.lblSeparator.TabIndex = 55
        Me.lblSeparator.Text = "Separator:"
        Me.lblSeparator.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OverwriteModeFrame
        '
        Me.OverwriteModeFrame.BackColor = System.Drawing.SystemColors.Control
        Me.OverwriteModeFrame.Controls.Add(Me.OptionAdd)
        Me.OverwriteModeFrame.Controls.Add(Me.OptionYES)
        Me.OverwriteModeFrame.Controls.Add(Me.OptionNO)
        Me.OverwriteModeFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OverwriteModeFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OverwriteModeFrame.Location = New System.Drawing.Point(199, 80)
        Me.OverwriteModeFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.OverwriteModeFrame.Name = "OverwriteModeFrame"
        Me.OverwriteModeFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.OverwriteModeFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OverwriteModeFrame.Size = New System.Drawing.Size(183, 158)
        Me.OverwriteModeFrame.TabIndex = 7
        Me.OverwriteModeFrame.TabStop = False
        Me.OverwriteModeFrame.Text = "Overwrite mode"
        '
        'OptionAdd
        '
        Me.OptionAdd.BackColor = System.Drawing.SystemColors.Control
        Me.OptionAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionAdd.Location = New System.Drawing.Point(8, 66)
        Me.OptionAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.OptionAdd.Name = "OptionAdd"
        Me.OptionAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionAdd.Size = New System.Drawing.Size(128, 21)
        Me.OptionAdd.TabIndex = 10
        Me.OptionAdd.TabStop = True
        Me.OptionAdd.Text = "&Add"
        Me.OptionAdd.UseVisualStyleBackColor = False
        '
        'OptionYES
        '
        Me.OptionYES.BackColor = System.Drawing.SystemColors.Control
        Me.OptionYES.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionYES.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionYES.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionYES.Location = New System.Drawing.Point(8, 43)
        Me.OptionYES.Margin = New System.Windows.Forms.Padding(4)
        Me.OptionYES.Name = "OptionYES"
        Me.OptionYES.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionYES.Size = New System.Drawing.Size(128, 21)
        Me.OptionYES.TabIndex = 9
        Me.OptionYES.TabStop = True
        Me.OptionYES.Text = "&Yes"
        Me.OptionYES.UseVisualStyleBackColor = False
        '
        'OptionNO
        '
        Me.OptionNO.BackColor = System.Drawing.SystemColors.Control
        Me.OptionNO.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionNO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionNO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionNO.Location = New System.Drawing.Point(8, 20)
        Me.OptionNO.Margin = New System.Windows.Forms.Padding(4)
        Me.OptionNO.Name = "OptionNO"
        Me.OptionNO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionNO.Size = New System.Drawing.Size(128, 21)
        Me.OptionNO.TabIndex = 8
        Me.OptionNO.TabStop = True
        Me.OptionNO.Text = "&No"
        Me.OptionNO.UseVisualStyleBackColor = False
        '
        'BrowseExcel
        '
        Me.BrowseExcel.AutoSize = True
        Me.BrowseExcel.BackColor = System.Drawing.SystemColors.Control
        Me.BrowseExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BrowseExcel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BrowseExcel.Location = New System.Drawing.Point(759, 41)
        Me.BrowseExcel.Margin = New System.Windows.Forms.Padding(4)
        Me.BrowseExcel.Name = "BrowseExcel"
        Me.BrowseExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BrowseExcel.Size = New System.Drawing.Size(30, 26)
        Me.BrowseExcel.TabIndex = 5
        Me.BrowseExcel.Text = "..."
        Me.BrowseExcel.UseVisualStyleBackColor = False
        '
        'OutputFileNameText
        '
        Me.OutputFileNameText.AcceptsReturn = True
        Me.OutputFileNameText.BackColor = System.Drawing.SystemColors.Window
        Me.OutputFileNameText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.OutputFileNameText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputFileNameText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OutputFileNameText.Location = New System.Drawing.Point(10, 43)
        Me.OutputFileNameText.Margin = New System.Windows.Forms.Padding(4)
        Me.OutputFileNameText.MaxLength = 0
        Me.OutputFileNameText.Name = "OutputFileNameText"
        Me.OutputFileNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OutputFileNameText.Size = New System.Drawing.Size(741, 23)
        Me.OutputFileNameText.TabIndex = 4
        '
        'FileNumberLabel
        '
        Me.FileNumberLabel.BackColor = System.Drawing.SystemColors.Control
        Me.FileNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.FileNumberLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileNumberLabel.Location = New System.Drawing.Point(473, 18)
        Me.FileNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FileNumberLabel.Name = "FileNumberLabel"
        Me.FileNumberLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileNumberLabel.Size = New System.Drawing.Size(451, 21)
        Me.FileNumberLabel.TabIndex = 45
        Me.FileNumberLabel.Text = "Progressive file number:"
        Me.FileNumberLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FileNumberText
        '
        Me.FileNumberText.BackColor = System.Drawing.SystemColors.Control
        Me.FileNumberText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FileNumberText.Cursor = System.Windows.Forms.Cursors.Default
        Me.FileNumberText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNumberText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileNumberText.Location = New System.Drawing.Point(859, 43)
        Me.FileNumberText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FileNumberText.Name = "FileNumberText"
        Me.FileNumberText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileNumberText.Size = New System.Drawing.Size(61, 23)
        Me.FileNumberText.TabIndex = 44
        '
        'FileNameLabel
        '
        Me.FileNameLabel.BackColor = System.Drawing.SystemColors.Control
        Me.FileNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.FileNameLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileNameLabel.Location = New System.Drawing.Point(10, 22)
        Me.FileNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FileNameLabel.Name = "FileNameLabel"
        Me.FileNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileNameLabel.Size = New System.Drawing.Size(430, 21)
        Me.FileNameLabel.TabIndex = 6
        Me.FileNameLabel.Text = "File name:"
        '
        'PartProgramNameText
        '
        Me.PartProgramNameText.BackColor = System.Drawing.SystemColors.Control
        Me.PartProgramNameText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PartProgramNameText.Cursor = System.Windows.Forms.Cursors.Default
        Me.PartProgramNameText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartProgramNameText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PartProgramNameText.Location = New System.Drawing.Point(10, 27)
        Me.PartProgramNameText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PartProgramNameText.Name = "PartProgramNameText"
        Me.PartProgramNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PartProgramNameText.Size = New System.Drawing.Size(934, 21)
        Me.PartProgramNameText.TabIndex = 1
        '
        'PartProgramLabel
        '
        Me.PartProgramLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PartProgramLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.PartProgramLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartProgramLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PartProgramLabel.Location = New System.Drawing.Point(7, 4)
        Me.PartProgramLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PartProgramLabel.Name = "PartProgramLabel"
        Me.PartProgramLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PartProgramLabel.Size = New System.Drawing.Size(924, 21)
        Me.PartProgramLabel.TabIndex = 0
        Me.PartProgramLabel.Text = "Active part program:"
        Me.PartProgramLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatisticFrame
        '
        Me.StatisticFrame.BackColor = System.Drawing.SystemColors.Control
        Me.StatisticFrame.Controls.Add(Me.UseTraceFieldCheck)
        Me.StatisticFrame.Controls.Add(Me.UseStatCheck)
        Me.StatisticFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatisticFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StatisticFrame.Location = New System.Drawing.Point(390, 164)
        Me.StatisticFrame.Margin = New System.Windows.Forms.Padding(4)
        Me.StatisticFrame.Name = "StatisticFrame"
        Me.StatisticFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.StatisticFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatisticFrame.Size = New System.Drawing.Size(361, 74)
        Me.StatisticFrame.TabIndex = 52
        Me.StatisticFrame.TabStop = False
        Me.StatisticFrame.Text = "PC-DMIS statistics"
        '
        'UseTraceFieldCheck
        '
        Me.UseTraceFieldCheck.BackColor = System.Drawing.SystemColors.Control
        Me.UseTraceFieldCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseTraceFieldCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseTraceFieldCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseTraceFieldCheck.Location = New System.Drawing.Point(8, 43)
        Me.UseTraceFieldCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.UseTraceFieldCheck.Name = "UseTraceFieldCheck"
        Me.UseTraceFieldCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseTraceFieldCheck.Size = New System.Drawing.Size(349, 21)
        Me.UseTraceFieldCheck.TabIndex = 53
        Me.UseTraceFieldCheck.Text = "Use TRACEFIELD"
        Me.UseTraceFieldCheck.UseVisualStyleBackColor = False
        '
        'UseStatCheck
        '
        Me.UseStatCheck.BackColor = System.Drawing.SystemColors.Control
        Me.UseStatCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseStatCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseStatCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseStatCheck.Location = New System.Drawing.Point(8, 20)
        Me.UseStatCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.UseStatCheck.Name = "UseStatCheck"
        Me.UseStatCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseStatCheck.Size = New System.Drawing.Size(349, 21)
        Me.UseStatCheck.TabIndex = 52
        Me.UseStatCheck.Text = "Use STATS/ON and STATS/OFF"
        Me.UseStatCheck.UseVisualStyleBackColor = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(957, 642)
        Me.ControlBox = False
        Me.Controls.Add(Me.CancelCommand)
        Me.Controls.Add(Me.ContinueCommand)
        Me.Controls.Add(Me.CustomizeCommand)
        Me.Controls.Add(Me.DefaultsCommand)
        Me.Controls.Add(Me.OututLayoutFrame)
        Me.Controls.Add(Me.OutputFileFrame)
        Me.Controls.Add(Me.PartProgramNameText)
        Me.Controls.Add(Me.PartProgramLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configure"
        Me.OututLayoutFrame.ResumeLayout(False)
        Me.DimensionFrame.ResumeLayout(False)
        Me.FrameRowCol.ResumeLayout(False)
        Me.FrameRowCol.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.HeadersFrame.ResumeLayout(False)
        Me.OutputFileFrame.ResumeLayout(False)
        Me.OutputFileFrame.PerformLayout()
        Me.MultipleInstanceFrame.ResumeLayout(False)
        Me.FileTypeFrame.ResumeLayout(False)
        Me.FileTypeFrame.PerformLayout()
        Me.OverwriteModeFrame.ResumeLayout(False)
        CType(Me.ExportOrExecutionOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelsOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameLenghtOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatisticFrame.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents StatisticFrame As System.Windows.Forms.GroupBox
    Public WithEvents UseTraceFieldCheck As System.Windows.Forms.CheckBox
    Public WithEvents UseStatCheck As System.Windows.Forms.CheckBox
#End Region
End Class
