<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Step2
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
	Public WithEvents lstNewProbe As System.Windows.Forms.ListBox
	Public WithEvents ComponentList As System.Windows.Forms.ComboBox
	Public WithEvents CancelButn As System.Windows.Forms.Button
	Public WithEvents NextButn As System.Windows.Forms.Button
	Public WithEvents PrevButn As System.Windows.Forms.Button
	Public WithEvents ComponentText As System.Windows.Forms.Label
	Public WithEvents Image2 As System.Windows.Forms.PictureBox
	Public WithEvents HelpText As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstNewProbe = New System.Windows.Forms.ListBox
        Me.ComponentList = New System.Windows.Forms.ComboBox
        Me.CancelButn = New System.Windows.Forms.Button
        Me.NextButn = New System.Windows.Forms.Button
        Me.PrevButn = New System.Windows.Forms.Button
        Me.ComponentText = New System.Windows.Forms.Label
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.HelpText = New System.Windows.Forms.Label
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstNewProbe
        '
        Me.lstNewProbe.BackColor = System.Drawing.SystemColors.Window
        Me.lstNewProbe.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstNewProbe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstNewProbe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstNewProbe.ItemHeight = 14
        Me.lstNewProbe.Location = New System.Drawing.Point(464, 8)
        Me.lstNewProbe.Name = "lstNewProbe"
        Me.lstNewProbe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstNewProbe.Size = New System.Drawing.Size(225, 270)
        Me.lstNewProbe.TabIndex = 6
        '
        'ComponentList
        '
        Me.ComponentList.BackColor = System.Drawing.SystemColors.Window
        Me.ComponentList.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComponentList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComponentList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComponentList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComponentList.Location = New System.Drawing.Point(264, 224)
        Me.ComponentList.Name = "ComponentList"
        Me.ComponentList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComponentList.Size = New System.Drawing.Size(185, 22)
        Me.ComponentList.TabIndex = 4
        '
        'CancelButn
        '
        Me.CancelButn.AutoSize = True
        Me.CancelButn.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButn.Location = New System.Drawing.Point(376, 264)
        Me.CancelButn.Name = "CancelButn"
        Me.CancelButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButn.Size = New System.Drawing.Size(73, 25)
        Me.CancelButn.TabIndex = 2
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
        Me.NextButn.Location = New System.Drawing.Point(288, 264)
        Me.NextButn.Name = "NextButn"
        Me.NextButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NextButn.Size = New System.Drawing.Size(73, 25)
        Me.NextButn.TabIndex = 1
        Me.NextButn.Text = "Next >>"
        Me.NextButn.UseVisualStyleBackColor = False
        '
        'PrevButn
        '
        Me.PrevButn.AutoSize = True
        Me.PrevButn.BackColor = System.Drawing.SystemColors.Control
        Me.PrevButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.PrevButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrevButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PrevButn.Location = New System.Drawing.Point(200, 264)
        Me.PrevButn.Name = "PrevButn"
        Me.PrevButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrevButn.Size = New System.Drawing.Size(74, 25)
        Me.PrevButn.TabIndex = 0
        Me.PrevButn.Text = "<< Previous"
        Me.PrevButn.UseVisualStyleBackColor = False
        '
        'ComponentText
        '
        Me.ComponentText.BackColor = System.Drawing.SystemColors.Control
        Me.ComponentText.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComponentText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComponentText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComponentText.Location = New System.Drawing.Point(136, 224)
        Me.ComponentText.Name = "ComponentText"
        Me.ComponentText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComponentText.Size = New System.Drawing.Size(121, 17)
        Me.ComponentText.TabIndex = 5
        Me.ComponentText.Text = "Probe Component List:"
        '
        'Image2
        '
        Me.Image2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(8, 16)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(101, 173)
        Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image2.TabIndex = 7
        Me.Image2.TabStop = False
        '
        'HelpText
        '
        Me.HelpText.BackColor = System.Drawing.SystemColors.Control
        Me.HelpText.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpText.Location = New System.Drawing.Point(128, 16)
        Me.HelpText.Name = "HelpText"
        Me.HelpText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpText.Size = New System.Drawing.Size(313, 193)
        Me.HelpText.TabIndex = 3
        '
        'Step2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(702, 298)
        Me.Controls.Add(Me.lstNewProbe)
        Me.Controls.Add(Me.ComponentList)
        Me.Controls.Add(Me.CancelButn)
        Me.Controls.Add(Me.NextButn)
        Me.Controls.Add(Me.PrevButn)
        Me.Controls.Add(Me.ComponentText)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.HelpText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Step2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Step 2 - Defining the Probe"
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
