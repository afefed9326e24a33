<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form1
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
	Public WithEvents Output As System.Windows.Forms.ListBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents VerifyCheck As System.Windows.Forms.CheckBox
	Public WithEvents ChangeToText As System.Windows.Forms.TextBox
	Public WithEvents ChangeFromEdit As System.Windows.Forms.TextBox
	Public WithEvents UseChangeFrom As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents DataTypesCombo As System.Windows.Forms.ComboBox
	Public WithEvents CommandTypesCombo As System.Windows.Forms.ComboBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Output = New System.Windows.Forms.ListBox()
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.VerifyCheck = New System.Windows.Forms.CheckBox()
		Me.ChangeToText = New System.Windows.Forms.TextBox()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.ChangeFromEdit = New System.Windows.Forms.TextBox()
		Me.UseChangeFrom = New System.Windows.Forms.CheckBox()
		Me.DataTypesCombo = New System.Windows.Forms.ComboBox()
		Me.CommandTypesCombo = New System.Windows.Forms.ComboBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.Output.BackColor = System.Drawing.SystemColors.Window
		Me.Output.Cursor = System.Windows.Forms.Cursors.Default
		Me.Output.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Output.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Output.ItemHeight = 14
		Me.Output.Location = New System.Drawing.Point(8, 480)
		Me.Output.Name = "Output"
		Me.Output.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Output.Size = New System.Drawing.Size(425, 60)
		Me.Output.TabIndex = 13
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(184, 152)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(137, 20)
		Me.Text1.TabIndex = 12
		Me.Text1.Text = "0"
		Me.Command1.AutoSize = True
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(136, 432)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(153, 25)
		Me.Command1.TabIndex = 10
		Me.Command1.Text = "Change"
		Me.Command1.UseVisualStyleBackColor = False
		Me.VerifyCheck.BackColor = System.Drawing.SystemColors.Control
		Me.VerifyCheck.Cursor = System.Windows.Forms.Cursors.Default
		Me.VerifyCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.VerifyCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.VerifyCheck.Location = New System.Drawing.Point(48, 392)
		Me.VerifyCheck.Name = "VerifyCheck"
		Me.VerifyCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.VerifyCheck.Size = New System.Drawing.Size(217, 25)
		Me.VerifyCheck.TabIndex = 9
		Me.VerifyCheck.Text = "Verify each change"
		Me.VerifyCheck.UseVisualStyleBackColor = False
		Me.ChangeToText.AcceptsReturn = True
		Me.ChangeToText.BackColor = System.Drawing.SystemColors.Window
		Me.ChangeToText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ChangeToText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChangeToText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ChangeToText.Location = New System.Drawing.Point(72, 352)
		Me.ChangeToText.MaxLength = 0
		Me.ChangeToText.Name = "ChangeToText"
		Me.ChangeToText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChangeToText.Size = New System.Drawing.Size(201, 20)
		Me.ChangeToText.TabIndex = 8
		Me.ChangeToText.Text = "Text1"
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.ChangeFromEdit)
		Me.Frame1.Controls.Add(Me.UseChangeFrom)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(32, 200)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(305, 89)
		Me.Frame1.TabIndex = 4
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Change From"
		Me.ChangeFromEdit.AcceptsReturn = True
		Me.ChangeFromEdit.BackColor = System.Drawing.SystemColors.InactiveCaptionText
		Me.ChangeFromEdit.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ChangeFromEdit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChangeFromEdit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ChangeFromEdit.Location = New System.Drawing.Point(56, 56)
		Me.ChangeFromEdit.MaxLength = 0
		Me.ChangeFromEdit.Name = "ChangeFromEdit"
		Me.ChangeFromEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChangeFromEdit.Size = New System.Drawing.Size(185, 20)
		Me.ChangeFromEdit.TabIndex = 6
		Me.ChangeFromEdit.Text = "Text1"
		Me.UseChangeFrom.BackColor = System.Drawing.SystemColors.Control
		Me.UseChangeFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.UseChangeFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.UseChangeFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.UseChangeFrom.Location = New System.Drawing.Point(16, 24)
		Me.UseChangeFrom.Name = "UseChangeFrom"
		Me.UseChangeFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.UseChangeFrom.Size = New System.Drawing.Size(145, 25)
		Me.UseChangeFrom.TabIndex = 5
		Me.UseChangeFrom.Text = "Use"
		Me.UseChangeFrom.UseVisualStyleBackColor = False
		Me.DataTypesCombo.BackColor = System.Drawing.SystemColors.Window
		Me.DataTypesCombo.Cursor = System.Windows.Forms.Cursors.Default
		Me.DataTypesCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.DataTypesCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DataTypesCombo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DataTypesCombo.Location = New System.Drawing.Point(40, 104)
		Me.DataTypesCombo.Name = "DataTypesCombo"
		Me.DataTypesCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.DataTypesCombo.Size = New System.Drawing.Size(297, 22)
		Me.DataTypesCombo.Sorted = True
		Me.DataTypesCombo.TabIndex = 3
		Me.CommandTypesCombo.BackColor = System.Drawing.SystemColors.Window
		Me.CommandTypesCombo.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandTypesCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CommandTypesCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CommandTypesCombo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CommandTypesCombo.Location = New System.Drawing.Point(40, 40)
		Me.CommandTypesCombo.Name = "CommandTypesCombo"
		Me.CommandTypesCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandTypesCombo.Size = New System.Drawing.Size(297, 22)
		Me.CommandTypesCombo.TabIndex = 1
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(40, 152)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(121, 19)
		Me.Label4.TabIndex = 11
		Me.Label4.Text = "Type Index"
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(32, 312)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(193, 25)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Change To"
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(40, 80)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(241, 17)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "Choose Data Type"
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(40, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(193, 17)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Choose Command Type"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoSize = True
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(443, 567)
		Me.Controls.Add(Me.Output)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me.VerifyCheck)
		Me.Controls.Add(Me.ChangeToText)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.DataTypesCombo)
		Me.Controls.Add(Me.CommandTypesCombo)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "Form1"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Edit Data Field"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
