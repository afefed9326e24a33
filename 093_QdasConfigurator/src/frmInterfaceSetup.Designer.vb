<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInterfaceSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInterfaceSetup))
        Me.GroupBoxFolder = New System.Windows.Forms.GroupBox()
        Me.ButtonSearchDefaultFolder = New System.Windows.Forms.Button()
        Me.LabelDefaultFolder = New System.Windows.Forms.Label()
        Me.RadioButtonDefaultFolder = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPartProgramFolder = New System.Windows.Forms.RadioButton()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.GroupBoxFileName = New System.Windows.Forms.GroupBox()
        Me.grpFileNameRule = New System.Windows.Forms.GroupBox()
        Me.CheckBoxUse4DigitsCounter = New System.Windows.Forms.CheckBox()
        Me.ComboBoxSeparator = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFileName5 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFileName4 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFileName3 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFileName2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFileName1 = New System.Windows.Forms.ComboBox()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.RadioButtonTraceFileName = New System.Windows.Forms.RadioButton()
        Me.RadioButtonInterfaceFileNameRule = New System.Windows.Forms.RadioButton()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkIncludeUnMeasuredDimensions = New System.Windows.Forms.CheckBox()
        Me.chkReportTolForAxesOfTruePosition = New System.Windows.Forms.CheckBox()
        Me.grpWriteMode = New System.Windows.Forms.GroupBox()
        Me.rdoKFieldsFormat = New System.Windows.Forms.RadioButton()
        Me.rdoLineByLineFormat = New System.Windows.Forms.RadioButton()
        Me.grpFileOutputSettings = New System.Windows.Forms.GroupBox()
        Me.grpEncoding = New System.Windows.Forms.GroupBox()
        Me.lblEncoding = New System.Windows.Forms.Label()
        Me.cboEncoding = New System.Windows.Forms.ComboBox()
        Me.HelpProviderInterfaceSetup = New System.Windows.Forms.HelpProvider()
        Me.chkGroupPrPaForTruePosition = New System.Windows.Forms.CheckBox()
        Me.GroupBoxFolder.SuspendLayout()
        Me.GroupBoxFileName.SuspendLayout()
        Me.grpFileNameRule.SuspendLayout()
        Me.grpWriteMode.SuspendLayout()
        Me.grpFileOutputSettings.SuspendLayout()
        Me.grpEncoding.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxFolder
        '
        resources.ApplyResources(Me.GroupBoxFolder, "GroupBoxFolder")
        Me.GroupBoxFolder.Controls.Add(Me.ButtonSearchDefaultFolder)
        Me.GroupBoxFolder.Controls.Add(Me.LabelDefaultFolder)
        Me.GroupBoxFolder.Controls.Add(Me.RadioButtonDefaultFolder)
        Me.GroupBoxFolder.Controls.Add(Me.RadioButtonPartProgramFolder)
        Me.GroupBoxFolder.Name = "GroupBoxFolder"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.GroupBoxFolder, CType(resources.GetObject("GroupBoxFolder.ShowHelp"), Boolean))
        Me.GroupBoxFolder.TabStop = False
        '
        'ButtonSearchDefaultFolder
        '
        resources.ApplyResources(Me.ButtonSearchDefaultFolder, "ButtonSearchDefaultFolder")
        Me.ButtonSearchDefaultFolder.Name = "ButtonSearchDefaultFolder"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ButtonSearchDefaultFolder, CType(resources.GetObject("ButtonSearchDefaultFolder.ShowHelp"), Boolean))
        Me.ButtonSearchDefaultFolder.UseVisualStyleBackColor = True
        '
        'LabelDefaultFolder
        '
        resources.ApplyResources(Me.LabelDefaultFolder, "LabelDefaultFolder")
        Me.LabelDefaultFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDefaultFolder.Name = "LabelDefaultFolder"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.LabelDefaultFolder, CType(resources.GetObject("LabelDefaultFolder.ShowHelp"), Boolean))
        '
        'RadioButtonDefaultFolder
        '
        resources.ApplyResources(Me.RadioButtonDefaultFolder, "RadioButtonDefaultFolder")
        Me.RadioButtonDefaultFolder.Name = "RadioButtonDefaultFolder"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.RadioButtonDefaultFolder, CType(resources.GetObject("RadioButtonDefaultFolder.ShowHelp"), Boolean))
        Me.RadioButtonDefaultFolder.UseVisualStyleBackColor = True
        '
        'RadioButtonPartProgramFolder
        '
        resources.ApplyResources(Me.RadioButtonPartProgramFolder, "RadioButtonPartProgramFolder")
        Me.RadioButtonPartProgramFolder.Checked = True
        Me.RadioButtonPartProgramFolder.Name = "RadioButtonPartProgramFolder"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.RadioButtonPartProgramFolder, CType(resources.GetObject("RadioButtonPartProgramFolder.ShowHelp"), Boolean))
        Me.RadioButtonPartProgramFolder.TabStop = True
        Me.RadioButtonPartProgramFolder.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ButtonCancel, CType(resources.GetObject("ButtonCancel.ShowHelp"), Boolean))
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ButtonOK, CType(resources.GetObject("ButtonOK.ShowHelp"), Boolean))
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'GroupBoxFileName
        '
        Me.GroupBoxFileName.Controls.Add(Me.grpFileNameRule)
        Me.GroupBoxFileName.Controls.Add(Me.RadioButtonTraceFileName)
        Me.GroupBoxFileName.Controls.Add(Me.RadioButtonInterfaceFileNameRule)
        resources.ApplyResources(Me.GroupBoxFileName, "GroupBoxFileName")
        Me.GroupBoxFileName.Name = "GroupBoxFileName"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.GroupBoxFileName, CType(resources.GetObject("GroupBoxFileName.ShowHelp"), Boolean))
        Me.GroupBoxFileName.TabStop = False
        '
        'grpFileNameRule
        '
        Me.grpFileNameRule.Controls.Add(Me.CheckBoxUse4DigitsCounter)
        Me.grpFileNameRule.Controls.Add(Me.ComboBoxSeparator)
        Me.grpFileNameRule.Controls.Add(Me.ComboBoxFileName5)
        Me.grpFileNameRule.Controls.Add(Me.ComboBoxFileName4)
        Me.grpFileNameRule.Controls.Add(Me.ComboBoxFileName3)
        Me.grpFileNameRule.Controls.Add(Me.ComboBoxFileName2)
        Me.grpFileNameRule.Controls.Add(Me.ComboBoxFileName1)
        Me.grpFileNameRule.Controls.Add(Me.lblSeparator)
        Me.grpFileNameRule.Controls.Add(Me.lblFileName)
        resources.ApplyResources(Me.grpFileNameRule, "grpFileNameRule")
        Me.grpFileNameRule.Name = "grpFileNameRule"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.grpFileNameRule, CType(resources.GetObject("grpFileNameRule.ShowHelp"), Boolean))
        Me.grpFileNameRule.TabStop = False
        '
        'CheckBoxUse4DigitsCounter
        '
        resources.ApplyResources(Me.CheckBoxUse4DigitsCounter, "CheckBoxUse4DigitsCounter")
        Me.CheckBoxUse4DigitsCounter.Name = "CheckBoxUse4DigitsCounter"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.CheckBoxUse4DigitsCounter, CType(resources.GetObject("CheckBoxUse4DigitsCounter.ShowHelp"), Boolean))
        Me.CheckBoxUse4DigitsCounter.UseVisualStyleBackColor = True
        '
        'ComboBoxSeparator
        '
        Me.ComboBoxSeparator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSeparator.FormattingEnabled = True
        Me.ComboBoxSeparator.Items.AddRange(New Object() {resources.GetString("ComboBoxSeparator.Items"), resources.GetString("ComboBoxSeparator.Items1"), resources.GetString("ComboBoxSeparator.Items2"), resources.GetString("ComboBoxSeparator.Items3"), resources.GetString("ComboBoxSeparator.Items4"), resources.GetString("ComboBoxSeparator.Items5"), resources.GetString("ComboBoxSeparator.Items6")})
        resources.ApplyResources(Me.ComboBoxSeparator, "ComboBoxSeparator")
        Me.ComboBoxSeparator.Name = "ComboBoxSeparator"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ComboBoxSeparator, CType(resources.GetObject("ComboBoxSeparator.ShowHelp"), Boolean))
        '
        'ComboBoxFileName5
        '
        Me.ComboBoxFileName5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFileName5.DropDownWidth = 200
        Me.ComboBoxFileName5.FormattingEnabled = True
        Me.ComboBoxFileName5.Items.AddRange(New Object() {resources.GetString("ComboBoxFileName5.Items"), resources.GetString("ComboBoxFileName5.Items1"), resources.GetString("ComboBoxFileName5.Items2"), resources.GetString("ComboBoxFileName5.Items3"), resources.GetString("ComboBoxFileName5.Items4"), resources.GetString("ComboBoxFileName5.Items5")})
        resources.ApplyResources(Me.ComboBoxFileName5, "ComboBoxFileName5")
        Me.ComboBoxFileName5.Name = "ComboBoxFileName5"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ComboBoxFileName5, CType(resources.GetObject("ComboBoxFileName5.ShowHelp"), Boolean))
        '
        'ComboBoxFileName4
        '
        Me.ComboBoxFileName4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFileName4.DropDownWidth = 200
        Me.ComboBoxFileName4.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxFileName4, "ComboBoxFileName4")
        Me.ComboBoxFileName4.Items.AddRange(New Object() {resources.GetString("ComboBoxFileName4.Items"), resources.GetString("ComboBoxFileName4.Items1"), resources.GetString("ComboBoxFileName4.Items2"), resources.GetString("ComboBoxFileName4.Items3"), resources.GetString("ComboBoxFileName4.Items4"), resources.GetString("ComboBoxFileName4.Items5")})
        Me.ComboBoxFileName4.Name = "ComboBoxFileName4"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ComboBoxFileName4, CType(resources.GetObject("ComboBoxFileName4.ShowHelp"), Boolean))
        '
        'ComboBoxFileName3
        '
        Me.ComboBoxFileName3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFileName3.DropDownWidth = 200
        Me.ComboBoxFileName3.FormattingEnabled = True
        Me.ComboBoxFileName3.Items.AddRange(New Object() {resources.GetString("ComboBoxFileName3.Items"), resources.GetString("ComboBoxFileName3.Items1"), resources.GetString("ComboBoxFileName3.Items2"), resources.GetString("ComboBoxFileName3.Items3"), resources.GetString("ComboBoxFileName3.Items4"), resources.GetString("ComboBoxFileName3.Items5")})
        resources.ApplyResources(Me.ComboBoxFileName3, "ComboBoxFileName3")
        Me.ComboBoxFileName3.Name = "ComboBoxFileName3"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ComboBoxFileName3, CType(resources.GetObject("ComboBoxFileName3.ShowHelp"), Boolean))
        '
        'ComboBoxFileName2
        '
        Me.ComboBoxFileName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFileName2.DropDownWidth = 200
        Me.ComboBoxFileName2.FormattingEnabled = True
        Me.ComboBoxFileName2.Items.AddRange(New Object() {resources.GetString("ComboBoxFileName2.Items"), resources.GetString("ComboBoxFileName2.Items1"), resources.GetString("ComboBoxFileName2.Items2"), resources.GetString("ComboBoxFileName2.Items3"), resources.GetString("ComboBoxFileName2.Items4"), resources.GetString("ComboBoxFileName2.Items5")})
        resources.ApplyResources(Me.ComboBoxFileName2, "ComboBoxFileName2")
        Me.ComboBoxFileName2.Name = "ComboBoxFileName2"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ComboBoxFileName2, CType(resources.GetObject("ComboBoxFileName2.ShowHelp"), Boolean))
        '
        'ComboBoxFileName1
        '
        Me.ComboBoxFileName1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFileName1.DropDownWidth = 200
        Me.ComboBoxFileName1.FormattingEnabled = True
        Me.ComboBoxFileName1.Items.AddRange(New Object() {resources.GetString("ComboBoxFileName1.Items"), resources.GetString("ComboBoxFileName1.Items1"), resources.GetString("ComboBoxFileName1.Items2"), resources.GetString("ComboBoxFileName1.Items3"), resources.GetString("ComboBoxFileName1.Items4"), resources.GetString("ComboBoxFileName1.Items5")})
        resources.ApplyResources(Me.ComboBoxFileName1, "ComboBoxFileName1")
        Me.ComboBoxFileName1.Name = "ComboBoxFileName1"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.ComboBoxFileName1, CType(resources.GetObject("ComboBoxFileName1.ShowHelp"), Boolean))
        '
        'lblSeparator
        '
        resources.ApplyResources(Me.lblSeparator, "lblSeparator")
        Me.lblSeparator.Name = "lblSeparator"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.lblSeparator, CType(resources.GetObject("lblSeparator.ShowHelp"), Boolean))
        '
        'lblFileName
        '
        resources.ApplyResources(Me.lblFileName, "lblFileName")
        Me.lblFileName.Name = "lblFileName"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.lblFileName, CType(resources.GetObject("lblFileName.ShowHelp"), Boolean))
        '
        'RadioButtonTraceFileName
        '
        resources.ApplyResources(Me.RadioButtonTraceFileName, "RadioButtonTraceFileName")
        Me.RadioButtonTraceFileName.Name = "RadioButtonTraceFileName"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.RadioButtonTraceFileName, CType(resources.GetObject("RadioButtonTraceFileName.ShowHelp"), Boolean))
        Me.RadioButtonTraceFileName.TabStop = True
        Me.RadioButtonTraceFileName.UseVisualStyleBackColor = True
        '
        'RadioButtonInterfaceFileNameRule
        '
        resources.ApplyResources(Me.RadioButtonInterfaceFileNameRule, "RadioButtonInterfaceFileNameRule")
        Me.RadioButtonInterfaceFileNameRule.Checked = True
        Me.RadioButtonInterfaceFileNameRule.Name = "RadioButtonInterfaceFileNameRule"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.RadioButtonInterfaceFileNameRule, CType(resources.GetObject("RadioButtonInterfaceFileNameRule.ShowHelp"), Boolean))
        Me.RadioButtonInterfaceFileNameRule.TabStop = True
        Me.RadioButtonInterfaceFileNameRule.UseVisualStyleBackColor = True
        '
        'chkIncludeUnMeasuredDimensions
        '
        resources.ApplyResources(Me.chkIncludeUnMeasuredDimensions, "chkIncludeUnMeasuredDimensions")
        Me.chkIncludeUnMeasuredDimensions.Name = "chkIncludeUnMeasuredDimensions"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.chkIncludeUnMeasuredDimensions, CType(resources.GetObject("chkIncludeUnMeasuredDimensions.ShowHelp"), Boolean))
        Me.ToolTip.SetToolTip(Me.chkIncludeUnMeasuredDimensions, resources.GetString("chkIncludeUnMeasuredDimensions.ToolTip"))
        Me.chkIncludeUnMeasuredDimensions.UseVisualStyleBackColor = True
        '
        'chkReportTolForAxesOfTruePosition
        '
        resources.ApplyResources(Me.chkReportTolForAxesOfTruePosition, "chkReportTolForAxesOfTruePosition")
        Me.chkReportTolForAxesOfTruePosition.Name = "chkReportTolForAxesOfTruePosition"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.chkReportTolForAxesOfTruePosition, CType(resources.GetObject("chkReportTolForAxesOfTruePosition.ShowHelp"), Boolean))
        Me.chkReportTolForAxesOfTruePosition.UseVisualStyleBackColor = True
        '
        'grpWriteMode
        '
        Me.grpWriteMode.Controls.Add(Me.rdoKFieldsFormat)
        Me.grpWriteMode.Controls.Add(Me.rdoLineByLineFormat)
        resources.ApplyResources(Me.grpWriteMode, "grpWriteMode")
        Me.grpWriteMode.Name = "grpWriteMode"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.grpWriteMode, CType(resources.GetObject("grpWriteMode.ShowHelp"), Boolean))
        Me.grpWriteMode.TabStop = False
        '
        'rdoKFieldsFormat
        '
        resources.ApplyResources(Me.rdoKFieldsFormat, "rdoKFieldsFormat")
        Me.rdoKFieldsFormat.Checked = True
        Me.rdoKFieldsFormat.Name = "rdoKFieldsFormat"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.rdoKFieldsFormat, CType(resources.GetObject("rdoKFieldsFormat.ShowHelp"), Boolean))
        Me.rdoKFieldsFormat.TabStop = True
        Me.rdoKFieldsFormat.UseVisualStyleBackColor = True
        '
        'rdoLineByLineFormat
        '
        resources.ApplyResources(Me.rdoLineByLineFormat, "rdoLineByLineFormat")
        Me.rdoLineByLineFormat.Name = "rdoLineByLineFormat"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.rdoLineByLineFormat, CType(resources.GetObject("rdoLineByLineFormat.ShowHelp"), Boolean))
        Me.rdoLineByLineFormat.UseVisualStyleBackColor = True
        '
        'grpFileOutputSettings
        '
        Me.grpFileOutputSettings.Controls.Add(Me.chkGroupPrPaForTruePosition)
        Me.grpFileOutputSettings.Controls.Add(Me.chkReportTolForAxesOfTruePosition)
        Me.grpFileOutputSettings.Controls.Add(Me.chkIncludeUnMeasuredDimensions)
        resources.ApplyResources(Me.grpFileOutputSettings, "grpFileOutputSettings")
        Me.grpFileOutputSettings.Name = "grpFileOutputSettings"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.grpFileOutputSettings, CType(resources.GetObject("grpFileOutputSettings.ShowHelp"), Boolean))
        Me.grpFileOutputSettings.TabStop = False
        '
        'grpEncoding
        '
        Me.grpEncoding.Controls.Add(Me.lblEncoding)
        Me.grpEncoding.Controls.Add(Me.cboEncoding)
        resources.ApplyResources(Me.grpEncoding, "grpEncoding")
        Me.grpEncoding.Name = "grpEncoding"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.grpEncoding, CType(resources.GetObject("grpEncoding.ShowHelp"), Boolean))
        Me.grpEncoding.TabStop = False
        '
        'lblEncoding
        '
        resources.ApplyResources(Me.lblEncoding, "lblEncoding")
        Me.lblEncoding.Name = "lblEncoding"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.lblEncoding, CType(resources.GetObject("lblEncoding.ShowHelp"), Boolean))
        '
        'cboEncoding
        '
        Me.cboEncoding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEncoding.FormattingEnabled = True
        Me.cboEncoding.Items.AddRange(New Object() {resources.GetString("cboEncoding.Items"), resources.GetString("cboEncoding.Items1"), resources.GetString("cboEncoding.Items2")})
        resources.ApplyResources(Me.cboEncoding, "cboEncoding")
        Me.cboEncoding.Name = "cboEncoding"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.cboEncoding, CType(resources.GetObject("cboEncoding.ShowHelp"), Boolean))
        '
        'chkGroupPrPaForTruePosition
        '
        resources.ApplyResources(Me.chkGroupPrPaForTruePosition, "chkGroupPrPaForTruePosition")
        Me.chkGroupPrPaForTruePosition.Name = "chkGroupPrPaForTruePosition"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me.chkGroupPrPaForTruePosition, CType(resources.GetObject("chkGroupPrPaForTruePosition.ShowHelp"), Boolean))
        Me.ToolTip.SetToolTip(Me.chkGroupPrPaForTruePosition, resources.GetString("chkGroupPrPaForTruePosition.ToolTip"))
        Me.chkGroupPrPaForTruePosition.UseVisualStyleBackColor = True
        '
        'frmInterfaceSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpFileOutputSettings)
        Me.Controls.Add(Me.grpEncoding)
        Me.Controls.Add(Me.grpWriteMode)
        Me.Controls.Add(Me.GroupBoxFolder)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBoxFileName)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInterfaceSetup"
        Me.HelpProviderInterfaceSetup.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupBoxFolder.ResumeLayout(False)
        Me.GroupBoxFolder.PerformLayout()
        Me.GroupBoxFileName.ResumeLayout(False)
        Me.GroupBoxFileName.PerformLayout()
        Me.grpFileNameRule.ResumeLayout(False)
        Me.grpFileNameRule.PerformLayout()
        Me.grpWriteMode.ResumeLayout(False)
        Me.grpWriteMode.PerformLayout()
        Me.grpFileOutputSettings.ResumeLayout(False)
        Me.grpFileOutputSettings.PerformLayout()
        Me.grpEncoding.ResumeLayout(False)
        Me.grpEncoding.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents GroupBoxFolder As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxFileName As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonDefaultFolder As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPartProgramFolder As System.Windows.Forms.RadioButton
    Friend WithEvents LabelDefaultFolder As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ButtonSearchDefaultFolder As System.Windows.Forms.Button

    Friend WithEvents RadioButtonInterfaceFileNameRule As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

    Friend WithEvents RadioButtonTraceFileName As System.Windows.Forms.RadioButton
    Friend WithEvents grpFileNameRule As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxSeparator As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFileName5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFileName4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFileName3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFileName2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFileName1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents CheckBoxUse4DigitsCounter As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProviderInterfaceSetup As System.Windows.Forms.HelpProvider
    Friend WithEvents chkReportTolForAxesOfTruePosition As CheckBox
    Friend WithEvents grpWriteMode As GroupBox
    Friend WithEvents rdoKFieldsFormat As RadioButton
    Friend WithEvents rdoLineByLineFormat As RadioButton
    Friend WithEvents grpEncoding As GroupBox
    Friend WithEvents cboEncoding As ComboBox
    Friend WithEvents lblEncoding As Label
    Friend WithEvents chkIncludeUnMeasuredDimensions As CheckBox
    Friend WithEvents grpFileOutputSettings As GroupBox
    Friend WithEvents chkGroupPrPaForTruePosition As CheckBox
End Class
