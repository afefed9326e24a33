<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ExecuteLoop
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
    Public WithEvents IterCount As System.Windows.Forms.TextBox
	Public WithEvents OptionContinuous As System.Windows.Forms.RadioButton
	Public WithEvents OptionIterative As System.Windows.Forms.RadioButton
	Public WithEvents OptionPrompt As System.Windows.Forms.RadioButton
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents PromptText As System.Windows.Forms.TextBox
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents PartNameText As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExecuteLoop))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.IterCount = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptionContinuous = New System.Windows.Forms.RadioButton()
        Me.OptionIterative = New System.Windows.Forms.RadioButton()
        Me.OptionPrompt = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PromptText = New System.Windows.Forms.TextBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.PartNameText = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'IterCount
        '
        Me.IterCount.AcceptsReturn = True
        Me.IterCount.BackColor = System.Drawing.SystemColors.Window
        Me.IterCount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IterCount.Enabled = False
        Me.IterCount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IterCount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IterCount.Location = New System.Drawing.Point(520, 60)
        Me.IterCount.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.IterCount.MaxLength = 0
        Me.IterCount.Name = "IterCount"
        Me.IterCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IterCount.Size = New System.Drawing.Size(30, 23)
        Me.IterCount.TabIndex = 11
        Me.IterCount.Text = "1"
        Me.IterCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.IterCount, "Max = 99")
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.IterCount)
        Me.Frame1.Controls.Add(Me.OptionContinuous)
        Me.Frame1.Controls.Add(Me.OptionIterative)
        Me.Frame1.Controls.Add(Me.OptionPrompt)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 110)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(571, 131)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        '
        'OptionContinuous
        '
        Me.OptionContinuous.BackColor = System.Drawing.SystemColors.Control
        Me.OptionContinuous.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionContinuous.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionContinuous.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionContinuous.Location = New System.Drawing.Point(20, 20)
        Me.OptionContinuous.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OptionContinuous.Name = "OptionContinuous"
        Me.OptionContinuous.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionContinuous.Size = New System.Drawing.Size(531, 21)
        Me.OptionContinuous.TabIndex = 10
        Me.OptionContinuous.TabStop = True
        Me.OptionContinuous.Text = "Continuous (Ends when execution cancelled)"
        Me.OptionContinuous.UseVisualStyleBackColor = False
        '
        'OptionIterative
        '
        Me.OptionIterative.BackColor = System.Drawing.SystemColors.Control
        Me.OptionIterative.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionIterative.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionIterative.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionIterative.Location = New System.Drawing.Point(20, 60)
        Me.OptionIterative.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OptionIterative.Name = "OptionIterative"
        Me.OptionIterative.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionIterative.Size = New System.Drawing.Size(131, 21)
        Me.OptionIterative.TabIndex = 9
        Me.OptionIterative.TabStop = True
        Me.OptionIterative.Text = "Iterative"
        Me.OptionIterative.UseVisualStyleBackColor = False
        '
        'OptionPrompt
        '
        Me.OptionPrompt.BackColor = System.Drawing.SystemColors.Control
        Me.OptionPrompt.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionPrompt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionPrompt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionPrompt.Location = New System.Drawing.Point(20, 100)
        Me.OptionPrompt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OptionPrompt.Name = "OptionPrompt"
        Me.OptionPrompt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionPrompt.Size = New System.Drawing.Size(241, 21)
        Me.OptionPrompt.TabIndex = 8
        Me.OptionPrompt.TabStop = True
        Me.OptionPrompt.Text = "Prompt after each iteration"
        Me.OptionPrompt.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(290, 60)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(221, 21)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Nr of Iterations:"
        '
        'PromptText
        '
        Me.PromptText.AcceptsReturn = True
        Me.PromptText.BackColor = System.Drawing.SystemColors.Window
        Me.PromptText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PromptText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PromptText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PromptText.Location = New System.Drawing.Point(110, 260)
        Me.PromptText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PromptText.MaxLength = 0
        Me.PromptText.Name = "PromptText"
        Me.PromptText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PromptText.Size = New System.Drawing.Size(470, 23)
        Me.PromptText.TabIndex = 3
        Me.PromptText.Text = "Would you like to execute the routine again?"
        '
        'Command2
        '
        Me.Command2.AutoSize = True
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(130, 300)
        Me.Command2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(91, 31)
        Me.Command2.TabIndex = 1
        Me.Command2.Text = "Cancel"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.AutoSize = True
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(390, 300)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(91, 31)
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "Start"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'PartNameText
        '
        Me.PartNameText.BackColor = System.Drawing.SystemColors.Control
        Me.PartNameText.Cursor = System.Windows.Forms.Cursors.Default
        Me.PartNameText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartNameText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PartNameText.Location = New System.Drawing.Point(180, 50)
        Me.PartNameText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PartNameText.Name = "PartNameText"
        Me.PartNameText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PartNameText.Size = New System.Drawing.Size(401, 51)
        Me.PartNameText.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(20, 50)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(172, 35)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Measurement Routine:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(20, 260)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(82, 44)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Prompt:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(20, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(191, 40)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Execute Looping Mode:"
        '
        'ExecuteLoop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(589, 345)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.PromptText)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.PartNameText)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 24)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "ExecuteLoop"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Multiple Execution Wizard"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
