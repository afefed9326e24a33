<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step3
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
    Public WithEvents cmdDelAngle As System.Windows.Forms.Button
    Public WithEvents txtHint As System.Windows.Forms.TextBox
	Public WithEvents _txtAngle_5 As System.Windows.Forms.TextBox
	Public WithEvents _txtAngle_4 As System.Windows.Forms.TextBox
	Public WithEvents _txtAngle_3 As System.Windows.Forms.TextBox
	Public WithEvents _txtAngle_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtAngle_1 As System.Windows.Forms.TextBox
    Public WithEvents lstTipList As System.Windows.Forms.ListBox
    Public WithEvents optEqSpcd As System.Windows.Forms.RadioButton
    Public WithEvents optSnglTip As System.Windows.Forms.RadioButton
    Public WithEvents AddButn As System.Windows.Forms.Button
	Public WithEvents _txtAngle_0 As System.Windows.Forms.TextBox
    Public WithEvents CancelButn As System.Windows.Forms.Button
    Public WithEvents NextButn As System.Windows.Forms.Button
    Public WithEvents PrevButn As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents lblBIncr As System.Windows.Forms.Label
	Public WithEvents lblAIncr As System.Windows.Forms.Label
	Public WithEvents lblBEnd As System.Windows.Forms.Label
	Public WithEvents lblAEnd As System.Windows.Forms.Label
	Public WithEvents Image3 As System.Windows.Forms.PictureBox
	Public WithEvents lblBStrt As System.Windows.Forms.Label
	Public WithEvents lblAStrt As System.Windows.Forms.Label
	Public WithEvents HelpText As System.Windows.Forms.Label
	Public WithEvents txtAngle As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step3))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDelAngle = New System.Windows.Forms.Button()
        Me.txtHint = New System.Windows.Forms.TextBox()
        Me._txtAngle_5 = New System.Windows.Forms.TextBox()
        Me._txtAngle_4 = New System.Windows.Forms.TextBox()
        Me._txtAngle_3 = New System.Windows.Forms.TextBox()
        Me._txtAngle_2 = New System.Windows.Forms.TextBox()
        Me._txtAngle_1 = New System.Windows.Forms.TextBox()
        Me.lstTipList = New System.Windows.Forms.ListBox()
        Me.optEqSpcd = New System.Windows.Forms.RadioButton()
        Me.optSnglTip = New System.Windows.Forms.RadioButton()
        Me.AddButn = New System.Windows.Forms.Button()
        Me._txtAngle_0 = New System.Windows.Forms.TextBox()
        Me.CancelButn = New System.Windows.Forms.Button()
        Me.NextButn = New System.Windows.Forms.Button()
        Me.PrevButn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblBIncr = New System.Windows.Forms.Label()
        Me.lblAIncr = New System.Windows.Forms.Label()
        Me.lblBEnd = New System.Windows.Forms.Label()
        Me.lblAEnd = New System.Windows.Forms.Label()
        Me.Image3 = New System.Windows.Forms.PictureBox()
        Me.lblBStrt = New System.Windows.Forms.Label()
        Me.lblAStrt = New System.Windows.Forms.Label()
        Me.HelpText = New System.Windows.Forms.Label()
        Me.txtAngle = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdDelAngle
        '
        Me.cmdDelAngle.AutoSize = True
        Me.cmdDelAngle.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelAngle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelAngle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelAngle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelAngle.Location = New System.Drawing.Point(24, 384)
        Me.cmdDelAngle.Name = "cmdDelAngle"
        Me.cmdDelAngle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelAngle.Size = New System.Drawing.Size(77, 25)
        Me.cmdDelAngle.TabIndex = 23
        Me.cmdDelAngle.Text = "Delete Angle"
        Me.cmdDelAngle.UseVisualStyleBackColor = False
        '
        'txtHint
        '
        Me.txtHint.AcceptsReturn = True
        Me.txtHint.BackColor = System.Drawing.SystemColors.Window
        Me.txtHint.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHint.Location = New System.Drawing.Point(184, 224)
        Me.txtHint.MaxLength = 0
        Me.txtHint.Multiline = True
        Me.txtHint.Name = "txtHint"
        Me.txtHint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHint.Size = New System.Drawing.Size(265, 25)
        Me.txtHint.TabIndex = 21
        '
        '_txtAngle_5
        '
        Me._txtAngle_5.AcceptsReturn = True
        Me._txtAngle_5.BackColor = System.Drawing.SystemColors.Window
        Me._txtAngle_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtAngle_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtAngle_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAngle.SetIndex(Me._txtAngle_5, CType(5, Short))
        Me._txtAngle_5.Location = New System.Drawing.Point(288, 344)
        Me._txtAngle_5.MaxLength = 0
        Me._txtAngle_5.Name = "_txtAngle_5"
        Me._txtAngle_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAngle_5.Size = New System.Drawing.Size(65, 27)
        Me._txtAngle_5.TabIndex = 5
        '
        '_txtAngle_4
        '
        Me._txtAngle_4.AcceptsReturn = True
        Me._txtAngle_4.BackColor = System.Drawing.SystemColors.Window
        Me._txtAngle_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtAngle_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtAngle_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAngle.SetIndex(Me._txtAngle_4, CType(4, Short))
        Me._txtAngle_4.Location = New System.Drawing.Point(288, 304)
        Me._txtAngle_4.MaxLength = 0
        Me._txtAngle_4.Name = "_txtAngle_4"
        Me._txtAngle_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAngle_4.Size = New System.Drawing.Size(65, 27)
        Me._txtAngle_4.TabIndex = 4
        '
        '_txtAngle_3
        '
        Me._txtAngle_3.AcceptsReturn = True
        Me._txtAngle_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtAngle_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtAngle_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtAngle_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAngle.SetIndex(Me._txtAngle_3, CType(3, Short))
        Me._txtAngle_3.Location = New System.Drawing.Point(288, 264)
        Me._txtAngle_3.MaxLength = 0
        Me._txtAngle_3.Name = "_txtAngle_3"
        Me._txtAngle_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAngle_3.Size = New System.Drawing.Size(65, 27)
        Me._txtAngle_3.TabIndex = 3
        '
        '_txtAngle_2
        '
        Me._txtAngle_2.AcceptsReturn = True
        Me._txtAngle_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtAngle_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtAngle_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtAngle_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAngle.SetIndex(Me._txtAngle_2, CType(2, Short))
        Me._txtAngle_2.Location = New System.Drawing.Point(160, 344)
        Me._txtAngle_2.MaxLength = 0
        Me._txtAngle_2.Name = "_txtAngle_2"
        Me._txtAngle_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAngle_2.Size = New System.Drawing.Size(65, 27)
        Me._txtAngle_2.TabIndex = 2
        '
        '_txtAngle_1
        '
        Me._txtAngle_1.AcceptsReturn = True
        Me._txtAngle_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtAngle_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtAngle_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtAngle_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAngle.SetIndex(Me._txtAngle_1, CType(1, Short))
        Me._txtAngle_1.Location = New System.Drawing.Point(160, 304)
        Me._txtAngle_1.MaxLength = 0
        Me._txtAngle_1.Name = "_txtAngle_1"
        Me._txtAngle_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAngle_1.Size = New System.Drawing.Size(65, 27)
        Me._txtAngle_1.TabIndex = 1
        '
        'lstTipList
        '
        Me.lstTipList.BackColor = System.Drawing.SystemColors.Window
        Me.lstTipList.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstTipList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstTipList.ItemHeight = 14
        Me.lstTipList.Location = New System.Drawing.Point(8, 232)
        Me.lstTipList.Name = "lstTipList"
        Me.lstTipList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstTipList.Size = New System.Drawing.Size(97, 116)
        Me.lstTipList.TabIndex = 19
        '
        'optEqSpcd
        '
        Me.optEqSpcd.BackColor = System.Drawing.SystemColors.Control
        Me.optEqSpcd.Cursor = System.Windows.Forms.Cursors.Default
        Me.optEqSpcd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEqSpcd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEqSpcd.Location = New System.Drawing.Point(376, 344)
        Me.optEqSpcd.Name = "optEqSpcd"
        Me.optEqSpcd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optEqSpcd.Size = New System.Drawing.Size(73, 25)
        Me.optEqSpcd.TabIndex = 8
        Me.optEqSpcd.TabStop = True
        Me.optEqSpcd.Text = "Equally Spaced"
        Me.optEqSpcd.UseVisualStyleBackColor = False
        '
        'optSnglTip
        '
        Me.optSnglTip.BackColor = System.Drawing.SystemColors.Control
        Me.optSnglTip.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSnglTip.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSnglTip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSnglTip.Location = New System.Drawing.Point(376, 304)
        Me.optSnglTip.Name = "optSnglTip"
        Me.optSnglTip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSnglTip.Size = New System.Drawing.Size(73, 25)
        Me.optSnglTip.TabIndex = 7
        Me.optSnglTip.TabStop = True
        Me.optSnglTip.Text = "Single Tip"
        Me.optSnglTip.UseVisualStyleBackColor = False
        '
        'AddButn
        '
        Me.AddButn.AutoSize = True
        Me.AddButn.BackColor = System.Drawing.SystemColors.Control
        Me.AddButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AddButn.Location = New System.Drawing.Point(112, 384)
        Me.AddButn.Name = "AddButn"
        Me.AddButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddButn.Size = New System.Drawing.Size(73, 25)
        Me.AddButn.TabIndex = 6
        Me.AddButn.Text = "Add Angle"
        Me.AddButn.UseVisualStyleBackColor = False
        '
        '_txtAngle_0
        '
        Me._txtAngle_0.AcceptsReturn = True
        Me._txtAngle_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtAngle_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtAngle_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtAngle_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAngle.SetIndex(Me._txtAngle_0, CType(0, Short))
        Me._txtAngle_0.Location = New System.Drawing.Point(160, 264)
        Me._txtAngle_0.MaxLength = 0
        Me._txtAngle_0.Name = "_txtAngle_0"
        Me._txtAngle_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAngle_0.Size = New System.Drawing.Size(65, 27)
        Me._txtAngle_0.TabIndex = 0
        '
        'CancelButn
        '
        Me.CancelButn.AutoSize = True
        Me.CancelButn.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButn.Location = New System.Drawing.Point(376, 384)
        Me.CancelButn.Name = "CancelButn"
        Me.CancelButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButn.Size = New System.Drawing.Size(73, 25)
        Me.CancelButn.TabIndex = 11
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
        Me.NextButn.Location = New System.Drawing.Point(288, 384)
        Me.NextButn.Name = "NextButn"
        Me.NextButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NextButn.Size = New System.Drawing.Size(73, 25)
        Me.NextButn.TabIndex = 10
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
        Me.PrevButn.Location = New System.Drawing.Point(200, 384)
        Me.PrevButn.Name = "PrevButn"
        Me.PrevButn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrevButn.Size = New System.Drawing.Size(74, 25)
        Me.PrevButn.TabIndex = 9
        Me.PrevButn.Text = "<< Previous"
        Me.PrevButn.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(136, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(49, 25)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Hint:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 208)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(73, 17)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Tip List"
        '
        'lblBIncr
        '
        Me.lblBIncr.BackColor = System.Drawing.SystemColors.Control
        Me.lblBIncr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBIncr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBIncr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBIncr.Location = New System.Drawing.Point(240, 352)
        Me.lblBIncr.Name = "lblBIncr"
        Me.lblBIncr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBIncr.Size = New System.Drawing.Size(41, 17)
        Me.lblBIncr.TabIndex = 18
        Me.lblBIncr.Text = "B Incr."
        '
        'lblAIncr
        '
        Me.lblAIncr.BackColor = System.Drawing.SystemColors.Control
        Me.lblAIncr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAIncr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAIncr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAIncr.Location = New System.Drawing.Point(112, 352)
        Me.lblAIncr.Name = "lblAIncr"
        Me.lblAIncr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAIncr.Size = New System.Drawing.Size(41, 17)
        Me.lblAIncr.TabIndex = 17
        Me.lblAIncr.Text = "A Incr."
        '
        'lblBEnd
        '
        Me.lblBEnd.BackColor = System.Drawing.SystemColors.Control
        Me.lblBEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBEnd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBEnd.Location = New System.Drawing.Point(240, 312)
        Me.lblBEnd.Name = "lblBEnd"
        Me.lblBEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBEnd.Size = New System.Drawing.Size(41, 17)
        Me.lblBEnd.TabIndex = 16
        Me.lblBEnd.Text = "B End"
        '
        'lblAEnd
        '
        Me.lblAEnd.BackColor = System.Drawing.SystemColors.Control
        Me.lblAEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAEnd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAEnd.Location = New System.Drawing.Point(112, 312)
        Me.lblAEnd.Name = "lblAEnd"
        Me.lblAEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAEnd.Size = New System.Drawing.Size(41, 17)
        Me.lblAEnd.TabIndex = 15
        Me.lblAEnd.Text = "A End"
        '
        'Image3
        '
        Me.Image3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Image3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image3.Image = CType(resources.GetObject("Image3.Image"), System.Drawing.Image)
        Me.Image3.Location = New System.Drawing.Point(8, 24)
        Me.Image3.Name = "Image3"
        Me.Image3.Size = New System.Drawing.Size(129, 161)
        Me.Image3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image3.TabIndex = 24
        Me.Image3.TabStop = False
        '
        'lblBStrt
        '
        Me.lblBStrt.BackColor = System.Drawing.SystemColors.Control
        Me.lblBStrt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBStrt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBStrt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBStrt.Location = New System.Drawing.Point(240, 272)
        Me.lblBStrt.Name = "lblBStrt"
        Me.lblBStrt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBStrt.Size = New System.Drawing.Size(41, 17)
        Me.lblBStrt.TabIndex = 14
        Me.lblBStrt.Text = "B Angle"
        '
        'lblAStrt
        '
        Me.lblAStrt.BackColor = System.Drawing.SystemColors.Control
        Me.lblAStrt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAStrt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAStrt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAStrt.Location = New System.Drawing.Point(112, 272)
        Me.lblAStrt.Name = "lblAStrt"
        Me.lblAStrt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAStrt.Size = New System.Drawing.Size(41, 17)
        Me.lblAStrt.TabIndex = 13
        Me.lblAStrt.Text = "A Angle"
        '
        'HelpText
        '
        Me.HelpText.BackColor = System.Drawing.SystemColors.Control
        Me.HelpText.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpText.Location = New System.Drawing.Point(160, 16)
        Me.HelpText.Name = "HelpText"
        Me.HelpText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpText.Size = New System.Drawing.Size(297, 201)
        Me.HelpText.TabIndex = 12
        '
        'Step3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(465, 414)
        Me.Controls.Add(Me.cmdDelAngle)
        Me.Controls.Add(Me.txtHint)
        Me.Controls.Add(Me._txtAngle_5)
        Me.Controls.Add(Me._txtAngle_4)
        Me.Controls.Add(Me._txtAngle_3)
        Me.Controls.Add(Me._txtAngle_2)
        Me.Controls.Add(Me._txtAngle_1)
        Me.Controls.Add(Me.lstTipList)
        Me.Controls.Add(Me.optEqSpcd)
        Me.Controls.Add(Me.optSnglTip)
        Me.Controls.Add(Me.AddButn)
        Me.Controls.Add(Me._txtAngle_0)
        Me.Controls.Add(Me.CancelButn)
        Me.Controls.Add(Me.NextButn)
        Me.Controls.Add(Me.PrevButn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblBIncr)
        Me.Controls.Add(Me.lblAIncr)
        Me.Controls.Add(Me.lblBEnd)
        Me.Controls.Add(Me.lblAEnd)
        Me.Controls.Add(Me.Image3)
        Me.Controls.Add(Me.lblBStrt)
        Me.Controls.Add(Me.lblAStrt)
        Me.Controls.Add(Me.HelpText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Step3"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Step 3 - Adding Tip Angles"
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
