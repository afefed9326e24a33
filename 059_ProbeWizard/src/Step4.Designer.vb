<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step4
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
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents CalibrateBtn As System.Windows.Forms.Button
	Public WithEvents CancelButn As System.Windows.Forms.Button
	Public WithEvents FinishButn As System.Windows.Forms.Button
	Public WithEvents PrevButn As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Image4 As System.Windows.Forms.PictureBox
	Public WithEvents HelpText As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step4))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.CalibrateBtn = New System.Windows.Forms.Button
        Me.CancelButn = New System.Windows.Forms.Button
        Me.FinishButn = New System.Windows.Forms.Button
        Me.PrevButn = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Image4 = New System.Windows.Forms.PictureBox
        Me.HelpText = New System.Windows.Forms.Label
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(200, 218)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(161, 22)
        Me.Combo1.TabIndex = 5
        '
        'CalibrateBtn
        '
        Me.CalibrateBtn.AutoSize = True
        Me.CalibrateBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CalibrateBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CalibrateBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalibrateBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CalibrateBtn.Location = New System.Drawing.Point(376, 216)
        Me.CalibrateBtn.Name = "CalibrateBtn"
        Me.CalibrateBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CalibrateBtn.Size = New System.Drawing.Size(73, 25)
        Me.CalibrateBtn.TabIndex = 4
        Me.CalibrateBtn.Text = "Calibrate"
        Me.CalibrateBtn.UseVisualStyleBackColor = False
        '
        'CancelButn
        '
        Me.CancelButn.AutoSize = True
        Me.CancelButn.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButn.Location = New System.Drawing.Point(376, 256)
        Me.CancelButn.Name = "CancelButn"
        Me.CancelButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButn.Size = New System.Drawing.Size(73, 25)
        Me.CancelButn.TabIndex = 2
        Me.CancelButn.Text = "Cancel"
        Me.CancelButn.UseVisualStyleBackColor = False
        '
        'FinishButn
        '
        Me.FinishButn.AutoSize = True
        Me.FinishButn.BackColor = System.Drawing.SystemColors.Control
        Me.FinishButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.FinishButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FinishButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FinishButn.Location = New System.Drawing.Point(288, 256)
        Me.FinishButn.Name = "FinishButn"
        Me.FinishButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FinishButn.Size = New System.Drawing.Size(73, 25)
        Me.FinishButn.TabIndex = 1
        Me.FinishButn.Text = "Finish"
        Me.FinishButn.UseVisualStyleBackColor = False
        '
        'PrevButn
        '
        Me.PrevButn.AutoSize = True
        Me.PrevButn.BackColor = System.Drawing.SystemColors.Control
        Me.PrevButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.PrevButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrevButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PrevButn.Location = New System.Drawing.Point(200, 256)
        Me.PrevButn.Name = "PrevButn"
        Me.PrevButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrevButn.Size = New System.Drawing.Size(74, 25)
        Me.PrevButn.TabIndex = 0
        Me.PrevButn.Text = "<< Previous"
        Me.PrevButn.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(123, 217)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(69, 28)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Qualification Tool:"
        '
        'Image4
        '
        Me.Image4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Image4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image4.Image = CType(resources.GetObject("Image4.Image"), System.Drawing.Image)
        Me.Image4.Location = New System.Drawing.Point(16, 8)
        Me.Image4.Name = "Image4"
        Me.Image4.Size = New System.Drawing.Size(97, 251)
        Me.Image4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image4.TabIndex = 7
        Me.Image4.TabStop = False
        '
        'HelpText
        '
        Me.HelpText.BackColor = System.Drawing.SystemColors.Control
        Me.HelpText.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpText.Location = New System.Drawing.Point(136, 24)
        Me.HelpText.Name = "HelpText"
        Me.HelpText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpText.Size = New System.Drawing.Size(305, 177)
        Me.HelpText.TabIndex = 3
        '
        'Step4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(465, 289)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.CalibrateBtn)
        Me.Controls.Add(Me.CancelButn)
        Me.Controls.Add(Me.FinishButn)
        Me.Controls.Add(Me.PrevButn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Image4)
        Me.Controls.Add(Me.HelpText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Step4"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Step 4 - Finish"
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
