<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step43D
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler Me.VisibleChanged, AddressOf Step43D_VisibleChanged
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
	Public WithEvents m_CancelBtn As System.Windows.Forms.Button
	Public WithEvents m_AddFeatBtn As System.Windows.Forms.Button
	Public WithEvents m_NextBtn As System.Windows.Forms.Button
	Public WithEvents m_PrevBtn As System.Windows.Forms.Button
	Public WithEvents m_AxisCB As System.Windows.Forms.ComboBox
	Public WithEvents m_InputList As System.Windows.Forms.ListBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents m_HelpMsg As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step43D))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.m_CancelBtn = New System.Windows.Forms.Button
        Me.m_AddFeatBtn = New System.Windows.Forms.Button
        Me.m_NextBtn = New System.Windows.Forms.Button
        Me.m_PrevBtn = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.m_AxisCB = New System.Windows.Forms.ComboBox
        Me.m_InputList = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.m_HelpMsg = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'm_CancelBtn
        '
        Me.m_CancelBtn.AutoSize = True
        Me.m_CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_CancelBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_CancelBtn.Location = New System.Drawing.Point(416, 344)
        Me.m_CancelBtn.Name = "m_CancelBtn"
        Me.m_CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_CancelBtn.Size = New System.Drawing.Size(73, 25)
        Me.m_CancelBtn.TabIndex = 5
        Me.m_CancelBtn.Text = "Cancel"
        Me.m_CancelBtn.UseVisualStyleBackColor = False
        '
        'm_AddFeatBtn
        '
        Me.m_AddFeatBtn.AutoSize = True
        Me.m_AddFeatBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_AddFeatBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_AddFeatBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_AddFeatBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_AddFeatBtn.Location = New System.Drawing.Point(376, 256)
        Me.m_AddFeatBtn.Name = "m_AddFeatBtn"
        Me.m_AddFeatBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_AddFeatBtn.Size = New System.Drawing.Size(89, 25)
        Me.m_AddFeatBtn.TabIndex = 4
        Me.m_AddFeatBtn.Text = "Add Features"
        Me.m_AddFeatBtn.UseVisualStyleBackColor = False
        '
        'm_NextBtn
        '
        Me.m_NextBtn.AutoSize = True
        Me.m_NextBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_NextBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_NextBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_NextBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_NextBtn.Location = New System.Drawing.Point(320, 344)
        Me.m_NextBtn.Name = "m_NextBtn"
        Me.m_NextBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_NextBtn.Size = New System.Drawing.Size(81, 25)
        Me.m_NextBtn.TabIndex = 3
        Me.m_NextBtn.Text = "Next >>"
        Me.m_NextBtn.UseVisualStyleBackColor = False
        '
        'm_PrevBtn
        '
        Me.m_PrevBtn.AutoSize = True
        Me.m_PrevBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_PrevBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_PrevBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_PrevBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_PrevBtn.Location = New System.Drawing.Point(224, 344)
        Me.m_PrevBtn.Name = "m_PrevBtn"
        Me.m_PrevBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_PrevBtn.Size = New System.Drawing.Size(81, 25)
        Me.m_PrevBtn.TabIndex = 2
        Me.m_PrevBtn.Text = "<< Previous"
        Me.m_PrevBtn.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.m_AxisCB)
        Me.Frame1.Controls.Add(Me.m_InputList)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(216, 128)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(273, 201)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Iterative Alignment Inputs"
        '
        'm_AxisCB
        '
        Me.m_AxisCB.BackColor = System.Drawing.SystemColors.Window
        Me.m_AxisCB.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_AxisCB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_AxisCB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.m_AxisCB.Location = New System.Drawing.Point(152, 40)
        Me.m_AxisCB.Name = "m_AxisCB"
        Me.m_AxisCB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_AxisCB.Size = New System.Drawing.Size(113, 22)
        Me.m_AxisCB.TabIndex = 7
        Me.m_AxisCB.Text = "Combo1"
        '
        'm_InputList
        '
        Me.m_InputList.BackColor = System.Drawing.SystemColors.Window
        Me.m_InputList.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_InputList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_InputList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.m_InputList.ItemHeight = 14
        Me.m_InputList.Location = New System.Drawing.Point(16, 40)
        Me.m_InputList.Name = "m_InputList"
        Me.m_InputList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_InputList.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.m_InputList.Size = New System.Drawing.Size(121, 130)
        Me.m_InputList.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(152, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(113, 17)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Associate with axis"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(121, 25)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "List of available features"
        '
        'Image1
        '
        Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Location = New System.Drawing.Point(32, 144)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(161, 177)
        Me.Image1.TabIndex = 6
        Me.Image1.TabStop = False
        '
        'm_HelpMsg
        '
        Me.m_HelpMsg.BackColor = System.Drawing.SystemColors.Control
        Me.m_HelpMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_HelpMsg.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_HelpMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_HelpMsg.Location = New System.Drawing.Point(24, 16)
        Me.m_HelpMsg.Name = "m_HelpMsg"
        Me.m_HelpMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_HelpMsg.Size = New System.Drawing.Size(457, 105)
        Me.m_HelpMsg.TabIndex = 0
        '
        'Step43D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(508, 376)
        Me.Controls.Add(Me.m_CancelBtn)
        Me.Controls.Add(Me.m_AddFeatBtn)
        Me.Controls.Add(Me.m_NextBtn)
        Me.Controls.Add(Me.m_PrevBtn)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.m_HelpMsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 24)
        Me.Name = "Step43D"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Step 4 - Second Axis Definition"
        Me.Frame1.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
