<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Finish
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
	Public WithEvents m_PrevBtn As System.Windows.Forms.Button
	Public WithEvents m_CancelBtn As System.Windows.Forms.Button
	Public WithEvents m_FinishBtn As System.Windows.Forms.Button
	Public WithEvents m_HelpMsg As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Finish))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.m_PrevBtn = New System.Windows.Forms.Button()
        Me.m_CancelBtn = New System.Windows.Forms.Button()
        Me.m_FinishBtn = New System.Windows.Forms.Button()
        Me.m_HelpMsg = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'm_PrevBtn
        '
        Me.m_PrevBtn.AutoSize = True
        Me.m_PrevBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_PrevBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_PrevBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_PrevBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_PrevBtn.Location = New System.Drawing.Point(32, 144)
        Me.m_PrevBtn.Name = "m_PrevBtn"
        Me.m_PrevBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_PrevBtn.Size = New System.Drawing.Size(74, 25)
        Me.m_PrevBtn.TabIndex = 3
        Me.m_PrevBtn.Text = "<< Previous"
        Me.m_PrevBtn.UseVisualStyleBackColor = False
        '
        'm_CancelBtn
        '
        Me.m_CancelBtn.AutoSize = True
        Me.m_CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_CancelBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_CancelBtn.Location = New System.Drawing.Point(208, 144)
        Me.m_CancelBtn.Name = "m_CancelBtn"
        Me.m_CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_CancelBtn.Size = New System.Drawing.Size(73, 25)
        Me.m_CancelBtn.TabIndex = 2
        Me.m_CancelBtn.Text = "Cancel"
        Me.m_CancelBtn.UseVisualStyleBackColor = False
        '
        'm_FinishBtn
        '
        Me.m_FinishBtn.AutoSize = True
        Me.m_FinishBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_FinishBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_FinishBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_FinishBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_FinishBtn.Location = New System.Drawing.Point(120, 144)
        Me.m_FinishBtn.Name = "m_FinishBtn"
        Me.m_FinishBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_FinishBtn.Size = New System.Drawing.Size(73, 25)
        Me.m_FinishBtn.TabIndex = 1
        Me.m_FinishBtn.Text = "Finish"
        Me.m_FinishBtn.UseVisualStyleBackColor = False
        '
        'm_HelpMsg
        '
        Me.m_HelpMsg.BackColor = System.Drawing.SystemColors.Control
        Me.m_HelpMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_HelpMsg.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_HelpMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_HelpMsg.Location = New System.Drawing.Point(16, 16)
        Me.m_HelpMsg.Name = "m_HelpMsg"
        Me.m_HelpMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_HelpMsg.Size = New System.Drawing.Size(257, 121)
        Me.m_HelpMsg.TabIndex = 0
        '
        'Finish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(292, 174)
        Me.Controls.Add(Me.m_PrevBtn)
        Me.Controls.Add(Me.m_CancelBtn)
        Me.Controls.Add(Me.m_FinishBtn)
        Me.Controls.Add(Me.m_HelpMsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Finish"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Step 6 - Finish"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
