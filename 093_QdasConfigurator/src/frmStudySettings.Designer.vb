<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStudySettings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStudySettings))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpKeySettings = New System.Windows.Forms.GroupBox()
        Me.lblK2202 = New System.Windows.Forms.Label()
        Me.txtK2202 = New System.Windows.Forms.TextBox()
        Me.DataGridViewStudySetting = New System.Windows.Forms.DataGridView()
        Me.colKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDef = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.grpStudyName = New System.Windows.Forms.GroupBox()
        Me.lstStudyName = New System.Windows.Forms.ListBox()
        Me.HelpProviderStudySetup = New System.Windows.Forms.HelpProvider()
        Me.ClassStudyKeySettingsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpKeySettings.SuspendLayout()
        CType(Me.DataGridViewStudySetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStudyName.SuspendLayout()
        CType(Me.ClassStudyKeySettingsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpKeySettings
        '
        resources.ApplyResources(Me.grpKeySettings, "grpKeySettings")
        Me.grpKeySettings.Controls.Add(Me.lblK2202)
        Me.grpKeySettings.Controls.Add(Me.txtK2202)
        Me.grpKeySettings.Controls.Add(Me.DataGridViewStudySetting)
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.grpKeySettings, resources.GetString("grpKeySettings.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.grpKeySettings, CType(resources.GetObject("grpKeySettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.grpKeySettings, resources.GetString("grpKeySettings.HelpString"))
        Me.grpKeySettings.Name = "grpKeySettings"
        Me.HelpProviderStudySetup.SetShowHelp(Me.grpKeySettings, CType(resources.GetObject("grpKeySettings.ShowHelp"), Boolean))
        Me.grpKeySettings.TabStop = False
        '
        'lblK2202
        '
        resources.ApplyResources(Me.lblK2202, "lblK2202")
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.lblK2202, resources.GetString("lblK2202.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.lblK2202, CType(resources.GetObject("lblK2202.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.lblK2202, resources.GetString("lblK2202.HelpString"))
        Me.lblK2202.Name = "lblK2202"
        Me.HelpProviderStudySetup.SetShowHelp(Me.lblK2202, CType(resources.GetObject("lblK2202.ShowHelp"), Boolean))
        '
        'txtK2202
        '
        resources.ApplyResources(Me.txtK2202, "txtK2202")
        Me.txtK2202.BackColor = System.Drawing.SystemColors.Control
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.txtK2202, resources.GetString("txtK2202.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.txtK2202, CType(resources.GetObject("txtK2202.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.txtK2202, resources.GetString("txtK2202.HelpString"))
        Me.txtK2202.Name = "txtK2202"
        Me.HelpProviderStudySetup.SetShowHelp(Me.txtK2202, CType(resources.GetObject("txtK2202.ShowHelp"), Boolean))
        '
        'DataGridViewStudySetting
        '
        resources.ApplyResources(Me.DataGridViewStudySetting, "DataGridViewStudySetting")
        Me.DataGridViewStudySetting.AllowUserToAddRows = False
        Me.DataGridViewStudySetting.AllowUserToDeleteRows = False
        Me.DataGridViewStudySetting.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewStudySetting.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colKey, Me.colDef, Me.colMin, Me.colMax})
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.DataGridViewStudySetting, resources.GetString("DataGridViewStudySetting.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.DataGridViewStudySetting, CType(resources.GetObject("DataGridViewStudySetting.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.DataGridViewStudySetting, resources.GetString("DataGridViewStudySetting.HelpString"))
        Me.DataGridViewStudySetting.Name = "DataGridViewStudySetting"
        Me.DataGridViewStudySetting.RowHeadersVisible = False
        Me.DataGridViewStudySetting.RowTemplate.Height = 23
        Me.HelpProviderStudySetup.SetShowHelp(Me.DataGridViewStudySetting, CType(resources.GetObject("DataGridViewStudySetting.ShowHelp"), Boolean))
        '
        'colKey
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.colKey.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.colKey, "colKey")
        Me.colKey.Name = "colKey"
        '
        'colDef
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.AntiqueWhite
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        Me.colDef.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.colDef, "colDef")
        Me.colDef.Name = "colDef"
        '
        'colMin
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.AntiqueWhite
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.colMin.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.colMin, "colMin")
        Me.colMin.Name = "colMin"
        '
        'colMax
        '
        Me.colMax.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.AntiqueWhite
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        Me.colMax.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.colMax, "colMax")
        Me.colMax.Name = "colMax"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.btnCancel, resources.GetString("btnCancel.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.btnCancel, CType(resources.GetObject("btnCancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.btnCancel, resources.GetString("btnCancel.HelpString"))
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProviderStudySetup.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.btnOK, resources.GetString("btnOK.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.btnOK, CType(resources.GetObject("btnOK.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.btnOK, resources.GetString("btnOK.HelpString"))
        Me.btnOK.Name = "btnOK"
        Me.HelpProviderStudySetup.SetShowHelp(Me.btnOK, CType(resources.GetObject("btnOK.ShowHelp"), Boolean))
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpStudyName
        '
        resources.ApplyResources(Me.grpStudyName, "grpStudyName")
        Me.grpStudyName.Controls.Add(Me.lstStudyName)
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.grpStudyName, resources.GetString("grpStudyName.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.grpStudyName, CType(resources.GetObject("grpStudyName.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.grpStudyName, resources.GetString("grpStudyName.HelpString"))
        Me.grpStudyName.Name = "grpStudyName"
        Me.HelpProviderStudySetup.SetShowHelp(Me.grpStudyName, CType(resources.GetObject("grpStudyName.ShowHelp"), Boolean))
        Me.grpStudyName.TabStop = False
        '
        'lstStudyName
        '
        resources.ApplyResources(Me.lstStudyName, "lstStudyName")
        Me.lstStudyName.FormattingEnabled = True
        Me.HelpProviderStudySetup.SetHelpKeyword(Me.lstStudyName, resources.GetString("lstStudyName.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me.lstStudyName, CType(resources.GetObject("lstStudyName.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me.lstStudyName, resources.GetString("lstStudyName.HelpString"))
        Me.lstStudyName.Name = "lstStudyName"
        Me.HelpProviderStudySetup.SetShowHelp(Me.lstStudyName, CType(resources.GetObject("lstStudyName.ShowHelp"), Boolean))
        '
        'HelpProviderStudySetup
        '
        resources.ApplyResources(Me.HelpProviderStudySetup, "HelpProviderStudySetup")
        '
        'ClassStudyKeySettingsBindingSource
        '
        Me.ClassStudyKeySettingsBindingSource.DataSource = GetType(PcdQdas_ObjectLibrary.classStudyKeySettings)
        '
        'frmStudySettings
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.grpStudyName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpKeySettings)
        Me.HelpProviderStudySetup.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProviderStudySetup.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderStudySetup.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStudySettings"
        Me.HelpProviderStudySetup.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.grpKeySettings.ResumeLayout(False)
        Me.grpKeySettings.PerformLayout()
        CType(Me.DataGridViewStudySetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStudyName.ResumeLayout(False)
        CType(Me.ClassStudyKeySettingsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpKeySettings As GroupBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents ClassStudyKeySettingsBindingSource As BindingSource
    Friend WithEvents txtK2202 As TextBox
    Friend WithEvents DataGridViewStudySetting As DataGridView
    Friend WithEvents colKey As DataGridViewTextBoxColumn
    Friend WithEvents colDef As DataGridViewTextBoxColumn
    Friend WithEvents colMin As DataGridViewTextBoxColumn
    Friend WithEvents colMax As DataGridViewTextBoxColumn
    Friend WithEvents lblK2202 As Label
    Friend WithEvents grpStudyName As GroupBox
    Friend WithEvents lstStudyName As ListBox
    Friend WithEvents HelpProviderStudySetup As HelpProvider
End Class
