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
	Public WithEvents m_CancelBtn As System.Windows.Forms.Button
	Public WithEvents m_PrevButn As System.Windows.Forms.Button
	Public WithEvents m_NextBtn As System.Windows.Forms.Button
	Public WithEvents m_AlwaysChk As System.Windows.Forms.CheckBox
	Public WithEvents m_OnceChk As System.Windows.Forms.CheckBox
	Public WithEvents m_MeasAlwaysText As System.Windows.Forms.Label
	Public WithEvents m_MeasOnceText As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents m_AveErrChk As System.Windows.Forms.CheckBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents m_BodyAxisChk As System.Windows.Forms.CheckBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents m_HelpMsg As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.m_CancelBtn = New System.Windows.Forms.Button()
        Me.m_PrevButn = New System.Windows.Forms.Button()
        Me.m_NextBtn = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.m_AlwaysChk = New System.Windows.Forms.CheckBox()
        Me.m_OnceChk = New System.Windows.Forms.CheckBox()
        Me.m_MeasAlwaysText = New System.Windows.Forms.Label()
        Me.m_MeasOnceText = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.m_AveErrChk = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.m_BodyAxisChk = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.m_HelpMsg = New System.Windows.Forms.Label()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_CancelBtn
        '
        Me.m_CancelBtn.AutoSize = True
        Me.m_CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_CancelBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_CancelBtn.Location = New System.Drawing.Point(464, 312)
        Me.m_CancelBtn.Name = "m_CancelBtn"
        Me.m_CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_CancelBtn.Size = New System.Drawing.Size(89, 25)
        Me.m_CancelBtn.TabIndex = 14
        Me.m_CancelBtn.Text = "Cancel"
        Me.m_CancelBtn.UseVisualStyleBackColor = False
        '
        'm_PrevButn
        '
        Me.m_PrevButn.AutoSize = True
        Me.m_PrevButn.BackColor = System.Drawing.SystemColors.Control
        Me.m_PrevButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_PrevButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_PrevButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_PrevButn.Location = New System.Drawing.Point(256, 312)
        Me.m_PrevButn.Name = "m_PrevButn"
        Me.m_PrevButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_PrevButn.Size = New System.Drawing.Size(89, 25)
        Me.m_PrevButn.TabIndex = 13
        Me.m_PrevButn.Text = "<< Previous"
        Me.m_PrevButn.UseVisualStyleBackColor = False
        '
        'm_NextBtn
        '
        Me.m_NextBtn.AutoSize = True
        Me.m_NextBtn.BackColor = System.Drawing.SystemColors.Control
        Me.m_NextBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_NextBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_NextBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_NextBtn.Location = New System.Drawing.Point(360, 312)
        Me.m_NextBtn.Name = "m_NextBtn"
        Me.m_NextBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_NextBtn.Size = New System.Drawing.Size(89, 25)
        Me.m_NextBtn.TabIndex = 12
        Me.m_NextBtn.Text = "Next >>"
        Me.m_NextBtn.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.m_AlwaysChk)
        Me.Frame3.Controls.Add(Me.m_OnceChk)
        Me.Frame3.Controls.Add(Me.m_MeasAlwaysText)
        Me.Frame3.Controls.Add(Me.m_MeasOnceText)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 144)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(545, 97)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Measure All"
        '
        'm_AlwaysChk
        '
        Me.m_AlwaysChk.BackColor = System.Drawing.SystemColors.Control
        Me.m_AlwaysChk.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_AlwaysChk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_AlwaysChk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_AlwaysChk.Location = New System.Drawing.Point(16, 64)
        Me.m_AlwaysChk.Name = "m_AlwaysChk"
        Me.m_AlwaysChk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_AlwaysChk.Size = New System.Drawing.Size(73, 17)
        Me.m_AlwaysChk.TabIndex = 9
        Me.m_AlwaysChk.Text = "Always"
        Me.m_AlwaysChk.UseVisualStyleBackColor = False
        '
        'm_OnceChk
        '
        Me.m_OnceChk.BackColor = System.Drawing.SystemColors.Control
        Me.m_OnceChk.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_OnceChk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_OnceChk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_OnceChk.Location = New System.Drawing.Point(16, 24)
        Me.m_OnceChk.Name = "m_OnceChk"
        Me.m_OnceChk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_OnceChk.Size = New System.Drawing.Size(81, 17)
        Me.m_OnceChk.TabIndex = 8
        Me.m_OnceChk.Text = "Once"
        Me.m_OnceChk.UseVisualStyleBackColor = False
        '
        'm_MeasAlwaysText
        '
        Me.m_MeasAlwaysText.BackColor = System.Drawing.SystemColors.Control
        Me.m_MeasAlwaysText.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_MeasAlwaysText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_MeasAlwaysText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_MeasAlwaysText.Location = New System.Drawing.Point(96, 56)
        Me.m_MeasAlwaysText.Name = "m_MeasAlwaysText"
        Me.m_MeasAlwaysText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_MeasAlwaysText.Size = New System.Drawing.Size(441, 33)
        Me.m_MeasAlwaysText.TabIndex = 11
        '
        'm_MeasOnceText
        '
        Me.m_MeasOnceText.BackColor = System.Drawing.SystemColors.Control
        Me.m_MeasOnceText.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_MeasOnceText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_MeasOnceText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_MeasOnceText.Location = New System.Drawing.Point(96, 16)
        Me.m_MeasOnceText.Name = "m_MeasOnceText"
        Me.m_MeasOnceText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_MeasOnceText.Size = New System.Drawing.Size(441, 33)
        Me.m_MeasOnceText.TabIndex = 10
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.m_AveErrChk)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 248)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(545, 57)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Average Errors"
        '
        'm_AveErrChk
        '
        Me.m_AveErrChk.BackColor = System.Drawing.SystemColors.Control
        Me.m_AveErrChk.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_AveErrChk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_AveErrChk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_AveErrChk.Location = New System.Drawing.Point(16, 24)
        Me.m_AveErrChk.Name = "m_AveErrChk"
        Me.m_AveErrChk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_AveErrChk.Size = New System.Drawing.Size(17, 17)
        Me.m_AveErrChk.TabIndex = 5
        Me.m_AveErrChk.Text = "Check2"
        Me.m_AveErrChk.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(497, 33)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Select this box if you want to average the errors between each of the measured fe" &
    "atures."
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.m_BodyAxisChk)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 80)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(545, 57)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Body Axis"
        '
        'm_BodyAxisChk
        '
        Me.m_BodyAxisChk.BackColor = System.Drawing.SystemColors.Control
        Me.m_BodyAxisChk.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_BodyAxisChk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_BodyAxisChk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_BodyAxisChk.Location = New System.Drawing.Point(16, 24)
        Me.m_BodyAxisChk.Name = "m_BodyAxisChk"
        Me.m_BodyAxisChk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_BodyAxisChk.Size = New System.Drawing.Size(17, 17)
        Me.m_BodyAxisChk.TabIndex = 2
        Me.m_BodyAxisChk.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(40, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(489, 33)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select this box if you want to snap the measured features to the body axis of the" &
    " part."
        '
        'm_HelpMsg
        '
        Me.m_HelpMsg.BackColor = System.Drawing.SystemColors.Control
        Me.m_HelpMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.m_HelpMsg.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_HelpMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.m_HelpMsg.Location = New System.Drawing.Point(8, 8)
        Me.m_HelpMsg.Name = "m_HelpMsg"
        Me.m_HelpMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_HelpMsg.Size = New System.Drawing.Size(537, 65)
        Me.m_HelpMsg.TabIndex = 0
        '
        'Step2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(566, 347)
        Me.Controls.Add(Me.m_CancelBtn)
        Me.Controls.Add(Me.m_PrevButn)
        Me.Controls.Add(Me.m_NextBtn)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.m_HelpMsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Step2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Step 2 - Alignment Options"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
