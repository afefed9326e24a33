<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step1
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
    Public WithEvents m_NextBtn As System.Windows.Forms.Button
    Public WithEvents m_CancelBtn As System.Windows.Forms.Button
    Public WithEvents m_3DInput As System.Windows.Forms.RadioButton
    Public WithEvents m_PointInput As System.Windows.Forms.RadioButton
    Public WithEvents m_PntTol As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents m_HelpMsg As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.m_NextBtn = New System.Windows.Forms.Button()
        Me.m_CancelBtn = New System.Windows.Forms.Button()
        Me.m_3DInput = New System.Windows.Forms.RadioButton()
        Me.m_PointInput = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.m_PntTol = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.m_HelpMsg = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_NextBtn
        '
        Me.m_NextBtn.AutoSize = True
        Me.m_NextBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_NextBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_NextBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_NextBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_NextBtn.Location = New System.Drawing.Point(384, 384)
        Me.m_NextBtn.Name = "m_NextBtn"
        Me.m_NextBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_NextBtn.Size = New System.Drawing.Size(73, 25)
        Me.m_NextBtn.TabIndex = 5
        Me.m_NextBtn.Text = "Next >>"
        Me.m_NextBtn.UseVisualStyleBackColor = False
        '
        'm_CancelBtn
        '
        Me.m_CancelBtn.AutoSize = True
        Me.m_CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_CancelBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_CancelBtn.Location = New System.Drawing.Point(472, 384)
        Me.m_CancelBtn.Name = "m_CancelBtn"
        Me.m_CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_CancelBtn.Size = New System.Drawing.Size(73, 25)
        Me.m_CancelBtn.TabIndex = 4
        Me.m_CancelBtn.Text = "Cancel"
        Me.m_CancelBtn.UseVisualStyleBackColor = False
        '
        'm_3DInput
        '
        Me.m_3DInput.AutoSize = True
        Me.m_3DInput.BackColor = System.Drawing.SystemColors.Control
        Me.m_3DInput.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_3DInput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_3DInput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_3DInput.Location = New System.Drawing.Point(32, 336)
        Me.m_3DInput.Name = "m_3DInput"
        Me.m_3DInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_3DInput.Size = New System.Drawing.Size(151, 18)
        Me.m_3DInput.TabIndex = 2
        Me.m_3DInput.TabStop = True
        Me.m_3DInput.Text = "Use 3D features as inputs"
        Me.m_3DInput.UseVisualStyleBackColor = False
        '
        'm_PointInput
        '
        Me.m_PointInput.AutoSize = True
        Me.m_PointInput.BackColor = System.Drawing.SystemColors.Control
        Me.m_PointInput.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_PointInput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_PointInput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_PointInput.Location = New System.Drawing.Point(32, 312)
        Me.m_PointInput.Name = "m_PointInput"
        Me.m_PointInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_PointInput.Size = New System.Drawing.Size(123, 18)
        Me.m_PointInput.TabIndex = 1
        Me.m_PointInput.TabStop = True
        Me.m_PointInput.Text = "Use points as inputs"
        Me.m_PointInput.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.m_PntTol)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(24, 288)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(537, 81)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Iterative Alignment Options"
        '
        'm_PntTol
        '
        Me.m_PntTol.AcceptsReturn = True
        Me.m_PntTol.BackColor = System.Drawing.SystemColors.Window
        Me.m_PntTol.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.m_PntTol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_PntTol.ForeColor = System.Drawing.SystemColors.WindowText
        Me.m_PntTol.Location = New System.Drawing.Point(352, 21)
        Me.m_PntTol.MaxLength = 0
        Me.m_PntTol.Name = "m_PntTol"
        Me.m_PntTol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_PntTol.Size = New System.Drawing.Size(89, 21)
        Me.m_PntTol.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(232, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(83, 14)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Point Tolerance:"
        '
        'm_HelpMsg
        '
        Me.m_HelpMsg.BackColor = System.Drawing.SystemColors.Control
        Me.m_HelpMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_HelpMsg.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_HelpMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_HelpMsg.Location = New System.Drawing.Point(16, 8)
        Me.m_HelpMsg.Name = "m_HelpMsg"
        Me.m_HelpMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_HelpMsg.Size = New System.Drawing.Size(529, 265)
        Me.m_HelpMsg.TabIndex = 0
        '
        'Step1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(565, 424)
        Me.Controls.Add(Me.m_NextBtn)
        Me.Controls.Add(Me.m_CancelBtn)
        Me.Controls.Add(Me.m_3DInput)
        Me.Controls.Add(Me.m_PointInput)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.m_HelpMsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Step1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Step 1 - Iterative Alignment Type"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
