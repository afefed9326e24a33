<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFindReplace
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFindReplace))
        Me.btnFindNext = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.grpFindWhat = New System.Windows.Forms.GroupBox()
        Me.cboFindWhat = New System.Windows.Forms.ComboBox()
        Me.grpReplaceWith = New System.Windows.Forms.GroupBox()
        Me.cboReplaceWith = New System.Windows.Forms.ComboBox()
        Me.grpLookin = New System.Windows.Forms.GroupBox()
        Me.cboLookin = New System.Windows.Forms.ComboBox()
        Me.grpFindOptions = New System.Windows.Forms.GroupBox()
        Me.chkSearchUp = New System.Windows.Forms.CheckBox()
        Me.chkMatchWholeWord = New System.Windows.Forms.CheckBox()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.btnReplaceAll = New System.Windows.Forms.Button()
        Me.ToolStripFindReplace = New System.Windows.Forms.ToolStrip()
        Me.QuickFindButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuickReplaceButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpProviderFindReplace = New System.Windows.Forms.HelpProvider()
        Me.grpFindWhat.SuspendLayout()
        Me.grpReplaceWith.SuspendLayout()
        Me.grpLookin.SuspendLayout()
        Me.grpFindOptions.SuspendLayout()
        Me.ToolStripFindReplace.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnFindNext
        '
        resources.ApplyResources(Me.btnFindNext, "btnFindNext")
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.btnFindNext, resources.GetString("btnFindNext.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.btnFindNext, CType(resources.GetObject("btnFindNext.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.btnFindNext, resources.GetString("btnFindNext.HelpString"))
        Me.btnFindNext.Name = "btnFindNext"
        Me.HelpProviderFindReplace.SetShowHelp(Me.btnFindNext, CType(resources.GetObject("btnFindNext.ShowHelp"), Boolean))
        Me.btnFindNext.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.btnClose, resources.GetString("btnClose.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.btnClose, CType(resources.GetObject("btnClose.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.btnClose, resources.GetString("btnClose.HelpString"))
        Me.btnClose.Name = "btnClose"
        Me.HelpProviderFindReplace.SetShowHelp(Me.btnClose, CType(resources.GetObject("btnClose.ShowHelp"), Boolean))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnReplace
        '
        resources.ApplyResources(Me.btnReplace, "btnReplace")
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.btnReplace, resources.GetString("btnReplace.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.btnReplace, CType(resources.GetObject("btnReplace.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.btnReplace, resources.GetString("btnReplace.HelpString"))
        Me.btnReplace.Name = "btnReplace"
        Me.HelpProviderFindReplace.SetShowHelp(Me.btnReplace, CType(resources.GetObject("btnReplace.ShowHelp"), Boolean))
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'grpFindWhat
        '
        resources.ApplyResources(Me.grpFindWhat, "grpFindWhat")
        Me.grpFindWhat.Controls.Add(Me.cboFindWhat)
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.grpFindWhat, resources.GetString("grpFindWhat.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.grpFindWhat, CType(resources.GetObject("grpFindWhat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.grpFindWhat, resources.GetString("grpFindWhat.HelpString"))
        Me.grpFindWhat.Name = "grpFindWhat"
        Me.HelpProviderFindReplace.SetShowHelp(Me.grpFindWhat, CType(resources.GetObject("grpFindWhat.ShowHelp"), Boolean))
        Me.grpFindWhat.TabStop = False
        '
        'cboFindWhat
        '
        resources.ApplyResources(Me.cboFindWhat, "cboFindWhat")
        Me.cboFindWhat.FormattingEnabled = True
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.cboFindWhat, resources.GetString("cboFindWhat.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.cboFindWhat, CType(resources.GetObject("cboFindWhat.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.cboFindWhat, resources.GetString("cboFindWhat.HelpString"))
        Me.cboFindWhat.Name = "cboFindWhat"
        Me.HelpProviderFindReplace.SetShowHelp(Me.cboFindWhat, CType(resources.GetObject("cboFindWhat.ShowHelp"), Boolean))
        '
        'grpReplaceWith
        '
        resources.ApplyResources(Me.grpReplaceWith, "grpReplaceWith")
        Me.grpReplaceWith.Controls.Add(Me.cboReplaceWith)
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.grpReplaceWith, resources.GetString("grpReplaceWith.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.grpReplaceWith, CType(resources.GetObject("grpReplaceWith.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.grpReplaceWith, resources.GetString("grpReplaceWith.HelpString"))
        Me.grpReplaceWith.Name = "grpReplaceWith"
        Me.HelpProviderFindReplace.SetShowHelp(Me.grpReplaceWith, CType(resources.GetObject("grpReplaceWith.ShowHelp"), Boolean))
        Me.grpReplaceWith.TabStop = False
        '
        'cboReplaceWith
        '
        resources.ApplyResources(Me.cboReplaceWith, "cboReplaceWith")
        Me.cboReplaceWith.FormattingEnabled = True
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.cboReplaceWith, resources.GetString("cboReplaceWith.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.cboReplaceWith, CType(resources.GetObject("cboReplaceWith.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.cboReplaceWith, resources.GetString("cboReplaceWith.HelpString"))
        Me.cboReplaceWith.Name = "cboReplaceWith"
        Me.HelpProviderFindReplace.SetShowHelp(Me.cboReplaceWith, CType(resources.GetObject("cboReplaceWith.ShowHelp"), Boolean))
        '
        'grpLookin
        '
        resources.ApplyResources(Me.grpLookin, "grpLookin")
        Me.grpLookin.Controls.Add(Me.cboLookin)
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.grpLookin, resources.GetString("grpLookin.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.grpLookin, CType(resources.GetObject("grpLookin.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.grpLookin, resources.GetString("grpLookin.HelpString"))
        Me.grpLookin.Name = "grpLookin"
        Me.HelpProviderFindReplace.SetShowHelp(Me.grpLookin, CType(resources.GetObject("grpLookin.ShowHelp"), Boolean))
        Me.grpLookin.TabStop = False
        '
        'cboLookin
        '
        resources.ApplyResources(Me.cboLookin, "cboLookin")
        Me.cboLookin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLookin.FormattingEnabled = True
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.cboLookin, resources.GetString("cboLookin.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.cboLookin, CType(resources.GetObject("cboLookin.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.cboLookin, resources.GetString("cboLookin.HelpString"))
        Me.cboLookin.Items.AddRange(New Object() {resources.GetString("cboLookin.Items"), resources.GetString("cboLookin.Items1")})
        Me.cboLookin.Name = "cboLookin"
        Me.HelpProviderFindReplace.SetShowHelp(Me.cboLookin, CType(resources.GetObject("cboLookin.ShowHelp"), Boolean))
        '
        'grpFindOptions
        '
        resources.ApplyResources(Me.grpFindOptions, "grpFindOptions")
        Me.grpFindOptions.Controls.Add(Me.chkSearchUp)
        Me.grpFindOptions.Controls.Add(Me.chkMatchWholeWord)
        Me.grpFindOptions.Controls.Add(Me.chkMatchCase)
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.grpFindOptions, resources.GetString("grpFindOptions.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.grpFindOptions, CType(resources.GetObject("grpFindOptions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.grpFindOptions, resources.GetString("grpFindOptions.HelpString"))
        Me.grpFindOptions.Name = "grpFindOptions"
        Me.HelpProviderFindReplace.SetShowHelp(Me.grpFindOptions, CType(resources.GetObject("grpFindOptions.ShowHelp"), Boolean))
        Me.grpFindOptions.TabStop = False
        '
        'chkSearchUp
        '
        resources.ApplyResources(Me.chkSearchUp, "chkSearchUp")
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.chkSearchUp, resources.GetString("chkSearchUp.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.chkSearchUp, CType(resources.GetObject("chkSearchUp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.chkSearchUp, resources.GetString("chkSearchUp.HelpString"))
        Me.chkSearchUp.Name = "chkSearchUp"
        Me.HelpProviderFindReplace.SetShowHelp(Me.chkSearchUp, CType(resources.GetObject("chkSearchUp.ShowHelp"), Boolean))
        Me.chkSearchUp.UseVisualStyleBackColor = True
        '
        'chkMatchWholeWord
        '
        resources.ApplyResources(Me.chkMatchWholeWord, "chkMatchWholeWord")
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.chkMatchWholeWord, resources.GetString("chkMatchWholeWord.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.chkMatchWholeWord, CType(resources.GetObject("chkMatchWholeWord.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.chkMatchWholeWord, resources.GetString("chkMatchWholeWord.HelpString"))
        Me.chkMatchWholeWord.Name = "chkMatchWholeWord"
        Me.HelpProviderFindReplace.SetShowHelp(Me.chkMatchWholeWord, CType(resources.GetObject("chkMatchWholeWord.ShowHelp"), Boolean))
        Me.chkMatchWholeWord.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        resources.ApplyResources(Me.chkMatchCase, "chkMatchCase")
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.chkMatchCase, resources.GetString("chkMatchCase.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.chkMatchCase, CType(resources.GetObject("chkMatchCase.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.chkMatchCase, resources.GetString("chkMatchCase.HelpString"))
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.HelpProviderFindReplace.SetShowHelp(Me.chkMatchCase, CType(resources.GetObject("chkMatchCase.ShowHelp"), Boolean))
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'btnReplaceAll
        '
        resources.ApplyResources(Me.btnReplaceAll, "btnReplaceAll")
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.btnReplaceAll, resources.GetString("btnReplaceAll.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.btnReplaceAll, CType(resources.GetObject("btnReplaceAll.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.btnReplaceAll, resources.GetString("btnReplaceAll.HelpString"))
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.HelpProviderFindReplace.SetShowHelp(Me.btnReplaceAll, CType(resources.GetObject("btnReplaceAll.ShowHelp"), Boolean))
        Me.btnReplaceAll.UseVisualStyleBackColor = True
        '
        'ToolStripFindReplace
        '
        resources.ApplyResources(Me.ToolStripFindReplace, "ToolStripFindReplace")
        Me.ToolStripFindReplace.BackColor = System.Drawing.Color.LightBlue
        Me.HelpProviderFindReplace.SetHelpKeyword(Me.ToolStripFindReplace, resources.GetString("ToolStripFindReplace.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me.ToolStripFindReplace, CType(resources.GetObject("ToolStripFindReplace.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me.ToolStripFindReplace, resources.GetString("ToolStripFindReplace.HelpString"))
        Me.ToolStripFindReplace.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickFindButton, Me.ToolStripSeparator1, Me.QuickReplaceButton})
        Me.ToolStripFindReplace.Name = "ToolStripFindReplace"
        Me.HelpProviderFindReplace.SetShowHelp(Me.ToolStripFindReplace, CType(resources.GetObject("ToolStripFindReplace.ShowHelp"), Boolean))
        '
        'QuickFindButton
        '
        resources.ApplyResources(Me.QuickFindButton, "QuickFindButton")
        Me.QuickFindButton.Checked = True
        Me.QuickFindButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.QuickFindButton.Name = "QuickFindButton"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'QuickReplaceButton
        '
        resources.ApplyResources(Me.QuickReplaceButton, "QuickReplaceButton")
        Me.QuickReplaceButton.Name = "QuickReplaceButton"
        '
        'HelpProviderFindReplace
        '
        resources.ApplyResources(Me.HelpProviderFindReplace, "HelpProviderFindReplace")
        '
        'FormFindReplace
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripFindReplace)
        Me.Controls.Add(Me.btnReplaceAll)
        Me.Controls.Add(Me.grpFindOptions)
        Me.Controls.Add(Me.grpLookin)
        Me.Controls.Add(Me.grpReplaceWith)
        Me.Controls.Add(Me.grpFindWhat)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFindNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProviderFindReplace.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProviderFindReplace.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderFindReplace.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFindReplace"
        Me.HelpProviderFindReplace.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.grpFindWhat.ResumeLayout(False)
        Me.grpReplaceWith.ResumeLayout(False)
        Me.grpLookin.ResumeLayout(False)
        Me.grpFindOptions.ResumeLayout(False)
        Me.grpFindOptions.PerformLayout()
        Me.ToolStripFindReplace.ResumeLayout(False)
        Me.ToolStripFindReplace.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnFindNext As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents btnReplace As Button
    Friend WithEvents grpFindWhat As GroupBox
    Friend WithEvents cboFindWhat As ComboBox
    Friend WithEvents grpReplaceWith As GroupBox
    Friend WithEvents cboReplaceWith As ComboBox
    Friend WithEvents grpLookin As GroupBox
    Friend WithEvents cboLookin As ComboBox
    Friend WithEvents grpFindOptions As GroupBox
    Friend WithEvents chkMatchWholeWord As CheckBox
    Friend WithEvents chkMatchCase As CheckBox
    Friend WithEvents btnReplaceAll As Button
    Friend WithEvents chkSearchUp As CheckBox
    Friend WithEvents ToolStripFindReplace As ToolStrip
    Friend WithEvents QuickFindButton As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents QuickReplaceButton As ToolStripButton
    Friend WithEvents HelpProviderFindReplace As HelpProvider
End Class
