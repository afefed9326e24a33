<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class StartForm
    Inherits System.Windows.Forms.Form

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
	Public WithEvents ConfigureCommand As System.Windows.Forms.Button
	Public WithEvents ContinueCommand As System.Windows.Forms.Button
	Public WithEvents CancelCommand As System.Windows.Forms.Button
	Public WithEvents ExportOrderLabel As System.Windows.Forms.Label
	Public WithEvents StatusText As System.Windows.Forms.Label
	Public WithEvents ExportingLabel As System.Windows.Forms.Label
	Public WithEvents PartProgramNameText As System.Windows.Forms.Label
	Public WithEvents ToLabel As System.Windows.Forms.Label
	Public WithEvents OutputFileNameText As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ConfigureCommand = New System.Windows.Forms.Button
        Me.ContinueCommand = New System.Windows.Forms.Button
        Me.CancelCommand = New System.Windows.Forms.Button
        Me.ExportOrderLabel = New System.Windows.Forms.Label
        Me.StatusText = New System.Windows.Forms.Label
        Me.ExportingLabel = New System.Windows.Forms.Label
        Me.PartProgramNameText = New System.Windows.Forms.Label
        Me.ToLabel = New System.Windows.Forms.Label
        Me.OutputFileNameText = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ConfigureCommand
        '
        Me.ConfigureCommand.AutoSize = True
        Me.ConfigureCommand.BackColor = System.Drawing.SystemColors.Control
        Me.ConfigureCommand.Cursor = System.Windows.Forms.Cursors.Default
        Me.ConfigureCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfigureCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ConfigureCommand.Location = New System.Drawing.Point(636, 139)
        Me.ConfigureCommand.Margin = New System.Windows.Forms.Padding(4)
        Me.ConfigureCommand.Name = "ConfigureCommand"
        Me.ConfigureCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ConfigureCommand.Size = New System.Drawing.Size(101, 31)
        Me.ConfigureCommand.TabIndex = 6
        Me.ConfigureCommand.Text = "Configure..."
        Me.ToolTip1.SetToolTip(Me.ConfigureCommand, "Set cuttent settings as default settings.")
        Me.ConfigureCommand.UseVisualStyleBackColor = False
        '
        'ContinueCommand
        '
        Me.ContinueCommand.AutoSize = True
        Me.ContinueCommand.BackColor = System.Drawing.SystemColors.Control
        Me.ContinueCommand.Cursor = System.Windows.Forms.Cursors.Default
        Me.ContinueCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContinueCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ContinueCommand.Location = New System.Drawing.Point(856, 139)
        Me.ContinueCommand.Margin = New System.Windows.Forms.Padding(4)
        Me.ContinueCommand.Name = "ContinueCommand"
        Me.ContinueCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ContinueCommand.Size = New System.Drawing.Size(101, 31)
        Me.ContinueCommand.TabIndex = 5
        Me.ContinueCommand.Text = "Continue"
        Me.ToolTip1.SetToolTip(Me.ContinueCommand, "Generate output")
        Me.ContinueCommand.UseVisualStyleBackColor = False
        '
        'CancelCommand
        '
        Me.CancelCommand.AutoSize = True
        Me.CancelCommand.BackColor = System.Drawing.SystemColors.Control
        Me.CancelCommand.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelCommand.Location = New System.Drawing.Point(746, 139)
        Me.CancelCommand.Margin = New System.Windows.Forms.Padding(4)
        Me.CancelCommand.Name = "CancelCommand"
        Me.CancelCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelCommand.Size = New System.Drawing.Size(101, 31)
        Me.CancelCommand.TabIndex = 4
        Me.CancelCommand.Text = "Cancel"
        Me.CancelCommand.UseVisualStyleBackColor = False
        '
        'ExportOrderLabel
        '
        Me.ExportOrderLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ExportOrderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportOrderLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportOrderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportOrderLabel.Location = New System.Drawing.Point(10, 145)
        Me.ExportOrderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ExportOrderLabel.Name = "ExportOrderLabel"
        Me.ExportOrderLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportOrderLabel.Size = New System.Drawing.Size(231, 21)
        Me.ExportOrderLabel.TabIndex = 8
        Me.ExportOrderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusText
        '
        Me.StatusText.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.StatusText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.StatusText.Cursor = System.Windows.Forms.Cursors.Default
        Me.StatusText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StatusText.Location = New System.Drawing.Point(10, 145)
        Me.StatusText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.StatusText.Name = "StatusText"
        Me.StatusText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatusText.Size = New System.Drawing.Size(608, 21)
        Me.StatusText.TabIndex = 7
        '
        'ExportingLabel
        '
        Me.ExportingLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ExportingLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportingLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportingLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportingLabel.Location = New System.Drawing.Point(10, 10)
        Me.ExportingLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ExportingLabel.Name = "ExportingLabel"
        Me.ExportingLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportingLabel.Size = New System.Drawing.Size(947, 21)
        Me.ExportingLabel.TabIndex = 3
        Me.ExportingLabel.Text = "Exporting data from:"
        Me.ExportingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PartProgramNameText
        '
        Me.PartProgramNameText.BackColor = System.Drawing.SystemColors.Control
        Me.PartProgramNameText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PartProgramNameText.Cursor = System.Windows.Forms.Cursors.Default
        Me.PartProgramNameText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartProgramNameText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PartProgramNameText.Location = New System.Drawing.Point(13, 35)
        Me.PartProgramNameText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PartProgramNameText.Name = "PartProgramNameText"
        Me.PartProgramNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PartProgramNameText.Size = New System.Drawing.Size(944, 20)
        Me.PartProgramNameText.TabIndex = 2
        Me.PartProgramNameText.Text = "C:\PCDMISW\SAMPLE_PART_A.PRG"
        '
        'ToLabel
        '
        Me.ToLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ToLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ToLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToLabel.Location = New System.Drawing.Point(10, 71)
        Me.ToLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToLabel.Size = New System.Drawing.Size(951, 21)
        Me.ToLabel.TabIndex = 1
        Me.ToLabel.Text = "To Excel:"
        Me.ToLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OutputFileNameText
        '
        Me.OutputFileNameText.BackColor = System.Drawing.SystemColors.Control
        Me.OutputFileNameText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.OutputFileNameText.Cursor = System.Windows.Forms.Cursors.Default
        Me.OutputFileNameText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputFileNameText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputFileNameText.Location = New System.Drawing.Point(13, 96)
        Me.OutputFileNameText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.OutputFileNameText.Name = "OutputFileNameText"
        Me.OutputFileNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OutputFileNameText.Size = New System.Drawing.Size(944, 20)
        Me.OutputFileNameText.TabIndex = 0
        '
        'StartForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(970, 179)
        Me.Controls.Add(Me.ConfigureCommand)
        Me.Controls.Add(Me.ContinueCommand)
        Me.Controls.Add(Me.CancelCommand)
        Me.Controls.Add(Me.ExportOrderLabel)
        Me.Controls.Add(Me.StatusText)
        Me.Controls.Add(Me.ExportingLabel)
        Me.Controls.Add(Me.PartProgramNameText)
        Me.Controls.Add(Me.ToLabel)
        Me.Controls.Add(Me.OutputFileNameText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StartForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PC-DMIS to Excel"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
