<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUpdate))
        Me.lblItemsUpdated = New System.Windows.Forms.Label()
        Me.cboFilterItem = New System.Windows.Forms.ComboBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCheckUpdate = New System.Windows.Forms.Button()
        Me.ImageListCharDataType = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStripUpdatedItems = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnselectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lsvHeaderInfoItems = New HeaderInfoListView()
        Me.ColumnHeaderType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderBeforeUpdate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderAfterUpdate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lsvUpdatedItems = New QdasUpdateListView()
        Me.ColumnHeaderCharType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderUpdateType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderPcdID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderUID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderNominal = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderUTol = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderLTol = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HelpProviderUpdate = New System.Windows.Forms.HelpProvider()
        Me.ContextMenuStripUpdatedItems.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblItemsUpdated
        '
        resources.ApplyResources(Me.lblItemsUpdated, "lblItemsUpdated")
        Me.lblItemsUpdated.Name = "lblItemsUpdated"
        '
        'cboFilterItem
        '
        resources.ApplyResources(Me.cboFilterItem, "cboFilterItem")
        Me.cboFilterItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterItem.FormattingEnabled = True
        Me.cboFilterItem.Items.AddRange(New Object() {resources.GetString("cboFilterItem.Items"), resources.GetString("cboFilterItem.Items1"), resources.GetString("cboFilterItem.Items2"), resources.GetString("cboFilterItem.Items3")})
        Me.cboFilterItem.Name = "cboFilterItem"
        '
        'lblFilter
        '
        resources.ApplyResources(Me.lblFilter, "lblFilter")
        Me.lblFilter.Name = "lblFilter"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnCheckUpdate
        '
        resources.ApplyResources(Me.btnCheckUpdate, "btnCheckUpdate")
        Me.btnCheckUpdate.Name = "btnCheckUpdate"
        Me.btnCheckUpdate.UseVisualStyleBackColor = True
        '
        'ImageListCharDataType
        '
        Me.ImageListCharDataType.ImageStream = CType(resources.GetObject("ImageListCharDataType.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCharDataType.TransparentColor = System.Drawing.SystemColors.Control
        Me.ImageListCharDataType.Images.SetKeyName(0, "ANGLE_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(1, "ANGULARITY_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(2, "COAXIALITY_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(3, "CONCENTRICITY_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(4, "CYLINDRICITY_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(5, "DIAMETER_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(6, "DIAMETER11_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(7, "DISTANCE_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(8, "FLATNESS_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(9, "KEYIN_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(10, "PARALLELISM_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(11, "PERPENDICULARITY_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(12, "PROFILE_LINE_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(13, "PROFILE_SURFACE_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(14, "RADIUS_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(15, "ROUNDNESS_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(16, "RUNOUT_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(17, "STRAIGHTNESS_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(18, "SYMMETRY_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(19, "TOTAL_RUNOUT_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(20, "TRUEPOS_small.bmp")
        Me.ImageListCharDataType.Images.SetKeyName(21, "LOCATION_small.bmp")
        '
        'ContextMenuStripUpdatedItems
        '
        Me.ContextMenuStripUpdatedItems.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindToolStripMenuItem, Me.ToolStripMenuItem1, Me.SelectAllToolStripMenuItem, Me.UnselectAllToolStripMenuItem})
        Me.ContextMenuStripUpdatedItems.Name = "ContextMenuStripUpdatedItems"
        resources.ApplyResources(Me.ContextMenuStripUpdatedItems, "ContextMenuStripUpdatedItems")
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        resources.ApplyResources(Me.FindToolStripMenuItem, "FindToolStripMenuItem")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        '
        'UnselectAllToolStripMenuItem
        '
        Me.UnselectAllToolStripMenuItem.Name = "UnselectAllToolStripMenuItem"
        resources.ApplyResources(Me.UnselectAllToolStripMenuItem, "UnselectAllToolStripMenuItem")
        '
        'lsvHeaderInfoItems
        '
        resources.ApplyResources(Me.lsvHeaderInfoItems, "lsvHeaderInfoItems")
        Me.lsvHeaderInfoItems.CheckBoxes = True
        Me.lsvHeaderInfoItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderType, Me.ColumnHeaderBeforeUpdate, Me.ColumnHeaderAfterUpdate})
        Me.lsvHeaderInfoItems.FullRowSelect = True
        Me.lsvHeaderInfoItems.GridLines = True
        Me.lsvHeaderInfoItems.HeaderItemList = Nothing
        Me.lsvHeaderInfoItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvHeaderInfoItems.Name = "lsvHeaderInfoItems"
        Me.lsvHeaderInfoItems.UseCompatibleStateImageBehavior = False
        Me.lsvHeaderInfoItems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderType
        '
        resources.ApplyResources(Me.ColumnHeaderType, "ColumnHeaderType")
        '
        'ColumnHeaderBeforeUpdate
        '
        resources.ApplyResources(Me.ColumnHeaderBeforeUpdate, "ColumnHeaderBeforeUpdate")
        '
        'ColumnHeaderAfterUpdate
        '
        resources.ApplyResources(Me.ColumnHeaderAfterUpdate, "ColumnHeaderAfterUpdate")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lsvUpdatedItems
        '
        Me.lsvUpdatedItems.AddedCharacteristicList = Nothing
        resources.ApplyResources(Me.lsvUpdatedItems, "lsvUpdatedItems")
        Me.lsvUpdatedItems.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lsvUpdatedItems.CheckBoxes = True
        Me.lsvUpdatedItems.ColorForAddedItem = System.Drawing.Color.LightPink
        Me.lsvUpdatedItems.ColorForHighlightedModifiedItem = System.Drawing.Color.Red
        Me.lsvUpdatedItems.ColorForModifiedItem = System.Drawing.Color.LightYellow
        Me.lsvUpdatedItems.ColorForRemovedItem = System.Drawing.Color.LightCyan
        Me.lsvUpdatedItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderCharType, Me.ColumnHeaderUpdateType, Me.ColumnHeaderPcdID, Me.ColumnHeaderUID, Me.ColumnHeaderNominal, Me.ColumnHeaderUTol, Me.ColumnHeaderLTol})
        Me.lsvUpdatedItems.ContextMenuStrip = Me.ContextMenuStripUpdatedItems
        Me.lsvUpdatedItems.DisplayType = DisplayTypeEnum.All
        Me.lsvUpdatedItems.FullRowSelect = True
        Me.lsvUpdatedItems.GridLines = True
        Me.lsvUpdatedItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvUpdatedItems.ModifiedCharacteristicList = Nothing
        Me.lsvUpdatedItems.Name = "lsvUpdatedItems"
        Me.lsvUpdatedItems.RemovedCharacteristicList = Nothing
        Me.lsvUpdatedItems.SmallImageList = Me.ImageListCharDataType
        Me.lsvUpdatedItems.UseCompatibleStateImageBehavior = False
        Me.lsvUpdatedItems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderCharType
        '
        resources.ApplyResources(Me.ColumnHeaderCharType, "ColumnHeaderCharType")
        '
        'ColumnHeaderUpdateType
        '
        resources.ApplyResources(Me.ColumnHeaderUpdateType, "ColumnHeaderUpdateType")
        '
        'ColumnHeaderPcdID
        '
        resources.ApplyResources(Me.ColumnHeaderPcdID, "ColumnHeaderPcdID")
        '
        'ColumnHeaderUID
        '
        resources.ApplyResources(Me.ColumnHeaderUID, "ColumnHeaderUID")
        '
        'ColumnHeaderNominal
        '
        resources.ApplyResources(Me.ColumnHeaderNominal, "ColumnHeaderNominal")
        '
        'ColumnHeaderUTol
        '
        resources.ApplyResources(Me.ColumnHeaderUTol, "ColumnHeaderUTol")
        '
        'ColumnHeaderLTol
        '
        resources.ApplyResources(Me.ColumnHeaderLTol, "ColumnHeaderLTol")
        '
        'FormUpdate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lsvHeaderInfoItems)
        Me.Controls.Add(Me.btnCheckUpdate)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.cboFilterItem)
        Me.Controls.Add(Me.lblItemsUpdated)
        Me.Controls.Add(Me.lsvUpdatedItems)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormUpdate"
        Me.HelpProviderUpdate.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowInTaskbar = False
        Me.ContextMenuStripUpdatedItems.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblItemsUpdated As System.Windows.Forms.Label
    Friend WithEvents cboFilterItem As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCheckUpdate As System.Windows.Forms.Button
    Friend WithEvents lsvUpdatedItems As QdasUpdateListView
    Friend WithEvents ColumnHeaderCharType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderUID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPcdID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderUpdateType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderNominal As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderUTol As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderLTol As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageListCharDataType As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStripUpdatedItems As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnselectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lsvHeaderInfoItems As HeaderInfoListView
    Friend WithEvents ColumnHeaderType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderBeforeUpdate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderAfterUpdate As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HelpProviderUpdate As System.Windows.Forms.HelpProvider
    Friend WithEvents FindToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
End Class
