<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQdasCatalogSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQdasCatalogSetup))
        Me.grpQdasCatalogFilePath = New System.Windows.Forms.GroupBox()
        Me.txtCurrentCatalogFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseCatalogLocation = New System.Windows.Forms.Button()
        Me.lblCatalogLocationLabel = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.HelpProviderCatalogSetup = New System.Windows.Forms.HelpProvider()
        Me.btnSetAsDefault = New System.Windows.Forms.Button()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grpQdasCatalogFilePath.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpQdasCatalogFilePath
        '
        resources.ApplyResources(Me.grpQdasCatalogFilePath, "grpQdasCatalogFilePath")
        Me.grpQdasCatalogFilePath.Controls.Add(Me.txtCurrentCatalogFile)
        Me.grpQdasCatalogFilePath.Controls.Add(Me.btnBrowseCatalogLocation)
        Me.grpQdasCatalogFilePath.Controls.Add(Me.lblCatalogLocationLabel)
        Me.ErrorProvider.SetError(Me.grpQdasCatalogFilePath, resources.GetString("grpQdasCatalogFilePath.Error"))
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me.grpQdasCatalogFilePath, resources.GetString("grpQdasCatalogFilePath.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me.grpQdasCatalogFilePath, CType(resources.GetObject("grpQdasCatalogFilePath.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me.grpQdasCatalogFilePath, resources.GetString("grpQdasCatalogFilePath.HelpString"))
        Me.ErrorProvider.SetIconAlignment(Me.grpQdasCatalogFilePath, CType(resources.GetObject("grpQdasCatalogFilePath.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ErrorProvider.SetIconPadding(Me.grpQdasCatalogFilePath, CType(resources.GetObject("grpQdasCatalogFilePath.IconPadding"), Integer))
        Me.grpQdasCatalogFilePath.Name = "grpQdasCatalogFilePath"
        Me.HelpProviderCatalogSetup.SetShowHelp(Me.grpQdasCatalogFilePath, CType(resources.GetObject("grpQdasCatalogFilePath.ShowHelp"), Boolean))
        Me.grpQdasCatalogFilePath.TabStop = False
        '
        'txtCurrentCatalogFile
        '
        resources.ApplyResources(Me.txtCurrentCatalogFile, "txtCurrentCatalogFile")
        Me.txtCurrentCatalogFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ErrorProvider.SetError(Me.txtCurrentCatalogFile, resources.GetString("txtCurrentCatalogFile.Error"))
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me.txtCurrentCatalogFile, resources.GetString("txtCurrentCatalogFile.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me.txtCurrentCatalogFile, CType(resources.GetObject("txtCurrentCatalogFile.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me.txtCurrentCatalogFile, resources.GetString("txtCurrentCatalogFile.HelpString"))
        Me.ErrorProvider.SetIconAlignment(Me.txtCurrentCatalogFile, CType(resources.GetObject("txtCurrentCatalogFile.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ErrorProvider.SetIconPadding(Me.txtCurrentCatalogFile, CType(resources.GetObject("txtCurrentCatalogFile.IconPadding"), Integer))
        Me.txtCurrentCatalogFile.Name = "txtCurrentCatalogFile"
        Me.txtCurrentCatalogFile.ReadOnly = True
        Me.HelpProviderCatalogSetup.SetShowHelp(Me.txtCurrentCatalogFile, CType(resources.GetObject("txtCurrentCatalogFile.ShowHelp"), Boolean))
        '
        'btnBrowseCatalogLocation
        '
        resources.ApplyResources(Me.btnBrowseCatalogLocation, "btnBrowseCatalogLocation")
        Me.ErrorProvider.SetError(Me.btnBrowseCatalogLocation, resources.GetString("btnBrowseCatalogLocation.Error"))
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me.btnBrowseCatalogLocation, resources.GetString("btnBrowseCatalogLocation.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me.btnBrowseCatalogLocation, CType(resources.GetObject("btnBrowseCatalogLocation.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me.btnBrowseCatalogLocation, resources.GetString("btnBrowseCatalogLocation.HelpString"))
        Me.ErrorProvider.SetIconAlignment(Me.btnBrowseCatalogLocation, CType(resources.GetObject("btnBrowseCatalogLocation.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ErrorProvider.SetIconPadding(Me.btnBrowseCatalogLocation, CType(resources.GetObject("btnBrowseCatalogLocation.IconPadding"), Integer))
        Me.btnBrowseCatalogLocation.Name = "btnBrowseCatalogLocation"
        Me.HelpProviderCatalogSetup.SetShowHelp(Me.btnBrowseCatalogLocation, CType(resources.GetObject("btnBrowseCatalogLocation.ShowHelp"), Boolean))
        Me.btnBrowseCatalogLocation.UseVisualStyleBackColor = True
        '
        'lblCatalogLocationLabel
        '
        resources.ApplyResources(Me.lblCatalogLocationLabel, "lblCatalogLocationLabel")
        Me.ErrorProvider.SetError(Me.lblCatalogLocationLabel, resources.GetString("lblCatalogLocationLabel.Error"))
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me.lblCatalogLocationLabel, resources.GetString("lblCatalogLocationLabel.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me.lblCatalogLocationLabel, CType(resources.GetObject("lblCatalogLocationLabel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me.lblCatalogLocationLabel, resources.GetString("lblCatalogLocationLabel.HelpString"))
        Me.ErrorProvider.SetIconAlignment(Me.lblCatalogLocationLabel, CType(resources.GetObject("lblCatalogLocationLabel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ErrorProvider.SetIconPadding(Me.lblCatalogLocationLabel, CType(resources.GetObject("lblCatalogLocationLabel.IconPadding"), Integer))
        Me.lblCatalogLocationLabel.Name = "lblCatalogLocationLabel"
        Me.HelpProviderCatalogSetup.SetShowHelp(Me.lblCatalogLocationLabel, CType(resources.GetObject("lblCatalogLocationLabel.ShowHelp"), Boolean))
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ErrorProvider.SetError(Me.btnOK, resources.GetString("btnOK.Error"))
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me.btnOK, resources.GetString("btnOK.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me.btnOK, CType(resources.GetObject("btnOK.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me.btnOK, resources.GetString("btnOK.HelpString"))
        Me.ErrorProvider.SetIconAlignment(Me.btnOK, CType(resources.GetObject("btnOK.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ErrorProvider.SetIconPadding(Me.btnOK, CType(resources.GetObject("btnOK.IconPadding"), Integer))
        Me.btnOK.Name = "btnOK"
        Me.HelpProviderCatalogSetup.SetShowHelp(Me.btnOK, CType(resources.GetObject("btnOK.ShowHelp"), Boolean))
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ErrorProvider.SetError(Me.btnCancel, resources.GetString("btnCancel.Error"))
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me.btnCancel, resources.GetString("btnCancel.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me.btnCancel, CType(resources.GetObject("btnCancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me.btnCancel, resources.GetString("btnCancel.HelpString"))
        Me.ErrorProvider.SetIconAlignment(Me.btnCancel, CType(resources.GetObject("btnCancel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ErrorProvider.SetIconPadding(Me.btnCancel, CType(resources.GetObject("btnCancel.IconPadding"), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProviderCatalogSetup.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'HelpProviderCatalogSetup
        '
        resources.ApplyResources(Me.HelpProviderCatalogSetup, "HelpProviderCatalogSetup")
        '
        'btnSetAsDefault
        '
        resources.ApplyResources(Me.btnSetAsDefault, "btnSetAsDefault")
        Me.ErrorProvider.SetError(Me.btnSetAsDefault, resources.GetString("btnSetAsDefault.Error"))
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me.btnSetAsDefault, resources.GetString("btnSetAsDefault.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me.btnSetAsDefault, CType(resources.GetObject("btnSetAsDefault.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me.btnSetAsDefault, resources.GetString("btnSetAsDefault.HelpString"))
        Me.ErrorProvider.SetIconAlignment(Me.btnSetAsDefault, CType(resources.GetObject("btnSetAsDefault.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.ErrorProvider.SetIconPadding(Me.btnSetAsDefault, CType(resources.GetObject("btnSetAsDefault.IconPadding"), Integer))
        Me.btnSetAsDefault.Name = "btnSetAsDefault"
        Me.HelpProviderCatalogSetup.SetShowHelp(Me.btnSetAsDefault, CType(resources.GetObject("btnSetAsDefault.ShowHelp"), Boolean))
        Me.btnSetAsDefault.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        resources.ApplyResources(Me.ErrorProvider, "ErrorProvider")
        '
        'frmQdasCatalogSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnSetAsDefault)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpQdasCatalogFilePath)
        Me.HelpProviderCatalogSetup.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProviderCatalogSetup.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderCatalogSetup.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQdasCatalogSetup"
        Me.HelpProviderCatalogSetup.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.grpQdasCatalogFilePath.ResumeLayout(False)
        Me.grpQdasCatalogFilePath.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpQdasCatalogFilePath As GroupBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents HelpProviderCatalogSetup As HelpProvider
    Friend WithEvents lblCatalogLocationLabel As Label
    Friend WithEvents btnBrowseCatalogLocation As Button
    Friend WithEvents btnSetAsDefault As Button
    Friend WithEvents txtCurrentCatalogFile As TextBox
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
End Class
