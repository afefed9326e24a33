<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class Step1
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
	Public WithEvents InsertNew As System.Windows.Forms.RadioButton
	Public WithEvents Replace_Renamed As System.Windows.Forms.RadioButton
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents CancelButn As System.Windows.Forms.Button
	Public WithEvents NextButn As System.Windows.Forms.Button
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents NameText As System.Windows.Forms.Label
	Public WithEvents Help As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step1))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.InsertNew = New System.Windows.Forms.RadioButton()
		Me.Replace_Renamed = New System.Windows.Forms.RadioButton()
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.CancelButn = New System.Windows.Forms.Button()
		Me.NextButn = New System.Windows.Forms.Button()
		Me.Image1 = New System.Windows.Forms.PictureBox()
		Me.NameText = New System.Windows.Forms.Label()
		Me.Help = New System.Windows.Forms.Label()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'InsertNew
		'
		Me.InsertNew.BackColor = System.Drawing.SystemColors.Control
		Me.InsertNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.InsertNew.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.InsertNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.InsertNew.Location = New System.Drawing.Point(296, 248)
		Me.InsertNew.Name = "InsertNew"
		Me.InsertNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.InsertNew.Size = New System.Drawing.Size(161, 17)
		Me.InsertNew.TabIndex = 6
		Me.InsertNew.TabStop = True
		Me.InsertNew.Text = "Insert New "
		Me.InsertNew.UseVisualStyleBackColor = False
		'
		'Replace_Renamed
		'
		Me.Replace_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Replace_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Replace_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Replace_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Replace_Renamed.Location = New System.Drawing.Point(112, 248)
		Me.Replace_Renamed.Name = "Replace_Renamed"
		Me.Replace_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Replace_Renamed.Size = New System.Drawing.Size(137, 17)
		Me.Replace_Renamed.TabIndex = 5
		Me.Replace_Renamed.TabStop = True
		Me.Replace_Renamed.Text = "Replace Existing"
		Me.Replace_Renamed.UseVisualStyleBackColor = False
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(184, 208)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(273, 25)
		Me.Text1.TabIndex = 3
		'
		'CancelButn
		'
		Me.CancelButn.AutoSize = True
		Me.CancelButn.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButn.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButn.Location = New System.Drawing.Point(384, 280)
		Me.CancelButn.Name = "CancelButn"
		Me.CancelButn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButn.Size = New System.Drawing.Size(73, 25)
		Me.CancelButn.TabIndex = 1
		Me.CancelButn.Text = "Cancel"
		Me.CancelButn.UseVisualStyleBackColor = False
		'
		'NextButn
		'
		Me.NextButn.AutoSize = True
		Me.NextButn.BackColor = System.Drawing.SystemColors.Control
		Me.NextButn.Cursor = System.Windows.Forms.Cursors.Default
		Me.NextButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.NextButn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.NextButn.Location = New System.Drawing.Point(296, 280)
		Me.NextButn.Name = "NextButn"
		Me.NextButn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.NextButn.Size = New System.Drawing.Size(73, 25)
		Me.NextButn.TabIndex = 0
		Me.NextButn.Text = "Next >>"
		Me.NextButn.UseVisualStyleBackColor = False
		'
		'Image1
		'
		Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
		Me.Image1.Location = New System.Drawing.Point(16, 16)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(67, 216)
		Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.Image1.TabIndex = 7
		Me.Image1.TabStop = False
		'
		'NameText
		'
		Me.NameText.BackColor = System.Drawing.SystemColors.Control
		Me.NameText.Cursor = System.Windows.Forms.Cursors.Default
		Me.NameText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.NameText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.NameText.Location = New System.Drawing.Point(96, 216)
		Me.NameText.Name = "NameText"
		Me.NameText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.NameText.Size = New System.Drawing.Size(81, 17)
		Me.NameText.TabIndex = 4
		Me.NameText.Text = "Probe Name:"
		Me.NameText.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Help
		'
		Me.Help.BackColor = System.Drawing.SystemColors.Control
		Me.Help.Cursor = System.Windows.Forms.Cursors.Default
		Me.Help.Font = New System.Drawing.Font("Arial", 9.51!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Help.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Help.Location = New System.Drawing.Point(104, 16)
		Me.Help.Name = "Help"
		Me.Help.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Help.Size = New System.Drawing.Size(337, 177)
		Me.Help.TabIndex = 2
		'
		'Step1
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoSize = True
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(465, 315)
		Me.Controls.Add(Me.InsertNew)
		Me.Controls.Add(Me.Replace_Renamed)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.CancelButn)
		Me.Controls.Add(Me.NextButn)
		Me.Controls.Add(Me.Image1)
		Me.Controls.Add(Me.NameText)
		Me.Controls.Add(Me.Help)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(5, 24)
		Me.Name = "Step1"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Step 1 - Naming the Probe"
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
