<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefinedFieldContents
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDefinedFieldContents))
        Me.grpDefinedFieldContents = New System.Windows.Forms.GroupBox()
        Me.listKeys = New System.Windows.Forms.ListBox()
        Me.grpValueDescription = New System.Windows.Forms.GroupBox()
        Me.lblSelectedKey = New System.Windows.Forms.Label()
        Me.dgvPredefinedValues = New System.Windows.Forms.DataGridView()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CollectionDefinedFieldContentsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.HelpProviderPredefinedValueSetup = New System.Windows.Forms.HelpProvider()
        Me.grpDefinedFieldContents.SuspendLayout()
        Me.grpValueDescription.SuspendLayout()
        CType(Me.dgvPredefinedValues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CollectionDefinedFieldContentsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpDefinedFieldContents
        '
        resources.ApplyResources(Me.grpDefinedFieldContents, "grpDefinedFieldContents")
        Me.grpDefinedFieldContents.Controls.Add(Me.listKeys)
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me.grpDefinedFieldContents, resources.GetString("grpDefinedFieldContents.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me.grpDefinedFieldContents, CType(resources.GetObject("grpDefinedFieldContents.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me.grpDefinedFieldContents, resources.GetString("grpDefinedFieldContents.HelpString"))
        Me.grpDefinedFieldContents.Name = "grpDefinedFieldContents"
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me.grpDefinedFieldContents, CType(resources.GetObject("grpDefinedFieldContents.ShowHelp"), Boolean))
        Me.grpDefinedFieldContents.TabStop = False
        '
        'listKeys
        '
        resources.ApplyResources(Me.listKeys, "listKeys")
        Me.listKeys.FormattingEnabled = True
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me.listKeys, resources.GetString("listKeys.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me.listKeys, CType(resources.GetObject("listKeys.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me.listKeys, resources.GetString("listKeys.HelpString"))
        Me.listKeys.Name = "listKeys"
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me.listKeys, CType(resources.GetObject("listKeys.ShowHelp"), Boolean))
        '
        'grpValueDescription
        '
        resources.ApplyResources(Me.grpValueDescription, "grpValueDescription")
        Me.grpValueDescription.Controls.Add(Me.lblSelectedKey)
        Me.grpValueDescription.Controls.Add(Me.dgvPredefinedValues)
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me.grpValueDescription, resources.GetString("grpValueDescription.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me.grpValueDescription, CType(resources.GetObject("grpValueDescription.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me.grpValueDescription, resources.GetString("grpValueDescription.HelpString"))
        Me.grpValueDescription.Name = "grpValueDescription"
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me.grpValueDescription, CType(resources.GetObject("grpValueDescription.ShowHelp"), Boolean))
        Me.grpValueDescription.TabStop = False
        '
        'lblSelectedKey
        '
        resources.ApplyResources(Me.lblSelectedKey, "lblSelectedKey")
        Me.lblSelectedKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me.lblSelectedKey, resources.GetString("lblSelectedKey.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me.lblSelectedKey, CType(resources.GetObject("lblSelectedKey.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me.lblSelectedKey, resources.GetString("lblSelectedKey.HelpString"))
        Me.lblSelectedKey.Name = "lblSelectedKey"
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me.lblSelectedKey, CType(resources.GetObject("lblSelectedKey.ShowHelp"), Boolean))
        '
        'dgvPredefinedValues
        '
        resources.ApplyResources(Me.dgvPredefinedValues, "dgvPredefinedValues")
        Me.dgvPredefinedValues.AutoGenerateColumns = False
        Me.dgvPredefinedValues.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPredefinedValues.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPredefinedValues.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colValue, Me.colDescription})
        Me.dgvPredefinedValues.DataSource = Me.CollectionDefinedFieldContentsBindingSource
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me.dgvPredefinedValues, resources.GetString("dgvPredefinedValues.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me.dgvPredefinedValues, CType(resources.GetObject("dgvPredefinedValues.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me.dgvPredefinedValues, resources.GetString("dgvPredefinedValues.HelpString"))
        Me.dgvPredefinedValues.Name = "dgvPredefinedValues"
        Me.dgvPredefinedValues.RowTemplate.Height = 23
        Me.dgvPredefinedValues.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me.dgvPredefinedValues, CType(resources.GetObject("dgvPredefinedValues.ShowHelp"), Boolean))
        '
        'colValue
        '
        Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colValue.DataPropertyName = "Value"
        resources.ApplyResources(Me.colValue, "colValue")
        Me.colValue.Name = "colValue"
        '
        'colDescription
        '
        Me.colDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDescription.DataPropertyName = "Description"
        resources.ApplyResources(Me.colDescription, "colDescription")
        Me.colDescription.Name = "colDescription"
        '
        'CollectionDefinedFieldContentsBindingSource
        '
        Me.CollectionDefinedFieldContentsBindingSource.DataSource = GetType(PcdQdas_ObjectLibrary.classDefinedFieldContent)
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me.btnCancel, resources.GetString("btnCancel.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me.btnCancel, CType(resources.GetObject("btnCancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me.btnCancel, resources.GetString("btnCancel.HelpString"))
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me.btnOK, resources.GetString("btnOK.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me.btnOK, CType(resources.GetObject("btnOK.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me.btnOK, resources.GetString("btnOK.HelpString"))
        Me.btnOK.Name = "btnOK"
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me.btnOK, CType(resources.GetObject("btnOK.ShowHelp"), Boolean))
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'HelpProviderPredefinedValueSetup
        '
        resources.ApplyResources(Me.HelpProviderPredefinedValueSetup, "HelpProviderPredefinedValueSetup")
        '
        'frmDefinedFieldContents
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpValueDescription)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpDefinedFieldContents)
        Me.HelpProviderPredefinedValueSetup.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProviderPredefinedValueSetup.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProviderPredefinedValueSetup.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDefinedFieldContents"
        Me.HelpProviderPredefinedValueSetup.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.grpDefinedFieldContents.ResumeLayout(False)
        Me.grpValueDescription.ResumeLayout(False)
        CType(Me.dgvPredefinedValues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CollectionDefinedFieldContentsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpDefinedFieldContents As System.Windows.Forms.GroupBox
    Friend WithEvents listKeys As System.Windows.Forms.ListBox
    Friend WithEvents grpValueDescription As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPredefinedValues As System.Windows.Forms.DataGridView
    Friend WithEvents lblSelectedKey As System.Windows.Forms.Label
    Friend WithEvents CollectionDefinedFieldContentsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents HelpProviderPredefinedValueSetup As System.Windows.Forms.HelpProvider
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescription As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
