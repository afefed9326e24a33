' Shows three collections of characteristic data (added, removed and modified entries) as colored,
' checkable rows, and keeps each row's checkbox in step with the Selected flag of the data object
' behind it. The caller assigns the three lists and DisplayType, then calls UpdateAllItems, which
' clears the view and runs FillItems once per list that DisplayType chooses. FillItems builds one
' row per entry and stores the data object in the row's Tag. Checkbox changes flow back through
' Item_Checked, SelectAll and UnselectAll into Selected. GetSelectedItems sorts checked rows back
' into three new collections by the change-type text in column 1, while NoItemsSelected reads the
' Selected flags straight from the lists. Option Compare Text makes the string equality tests and
' the string Select Case below case-insensitive.
Option Compare Text

Imports System.Windows.Forms
Imports PcdQdas_ObjectLibrary
Imports PCDLRN
Imports QdasConfigurator.modGlobalDeclarations

''' <summary>
''' Each row's Tag must hold a classCharacteristicData, because every method that walks Items casts
''' Tag to that type. Columns after the item itself are, in order: change type, PcdId, UID, nominal,
''' upper tolerance and lower tolerance.
''' </summary>
Public Class QdasUpdateListView
    Inherits ListView

#Region "Strukturen"

#End Region

#Region "Konstanten"
#End Region

#Region "Variablen"

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' Chooses which of the three lists UpdateAllItems shows; the default shows all three.
    ''' </summary>
    Public Property DisplayType() As DisplayTypeEnum = DisplayTypeEnum.All
    ''' <summary>
    ''' These three colors become the BackColor of every subitem in a row, one color per change
    ''' type.
    ''' </summary>
    Public Property ColorForAddedItem() As Color = Color.LightPink
    Public Property ColorForRemovedItem() As Color = Color.LightCyan
    Public Property ColorForModifiedItem() As Color = Color.LightYellow
    ''' <summary>
    ''' Used as ForeColor, not BackColor, on the PcdId, nominal and tolerance cells whose values are
    ''' flagged as changed.
    ''' </summary>
    Public Property ColorForHighlightedModifiedItem() As Color = Color.Red

    ''' <summary>
    ''' The lists may stay Nothing; FillItems and NoItemsSelected treat a Nothing list as empty.
    ''' </summary>
    Public Property AddedCharacteristicList() As CollectionCharacteristicsData = Nothing
    Public Property RemovedCharacteristicList() As CollectionCharacteristicsData = Nothing
    Public Property ModifiedCharacteristicList() As CollectionCharacteristicsData = Nothing
#End Region

#Region "Ereignisse"

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Update all items
    ''' </summary>
    Public Sub UpdateAllItems()
        ' Clearing first means repeated calls rebuild the rows instead of appending duplicates.
        Me.Items.Clear()
        Select Case Me.DisplayType
            ' With All, rows appear grouped as removed, then added, then modified, in this call
            ' order. A DisplayType that matches no case leaves the view empty.
            Case DisplayTypeEnum.All
                Me.FillItems(Me.RemovedCharacteristicList, UpdateTypeEnum.Removed)
                Me.FillItems(Me.AddedCharacteristicList, UpdateTypeEnum.Added)
                Me.FillItems(Me.ModifiedCharacteristicList, UpdateTypeEnum.Modified)

            Case DisplayTypeEnum.Added
                Me.FillItems(Me.AddedCharacteristicList, UpdateTypeEnum.Added)

            Case DisplayTypeEnum.Removed
                Me.FillItems(Me.RemovedCharacteristicList, UpdateTypeEnum.Removed)

            Case DisplayTypeEnum.Modified
                Me.FillItems(Me.ModifiedCharacteristicList, UpdateTypeEnum.Modified)

        End Select
    End Sub

    ''' <summary>
    ''' Fill list with entries
    ''' </summary>
    ''' <param name="itemList">item list</param>
    ''' <param name="typeUpdate">type of change</param>
    Public Sub FillItems(ByRef itemList As CollectionCharacteristicsData, ByVal typeUpdate As UpdateTypeEnum)

        ' A Nothing list adds no rows and raises no error.
        If itemList Is Nothing Then Return
        For Each obitem As classCharacteristicData In itemList
            ' Entries whose CmdCounter is 0 get no row; NoItemsSelected skips the same entries, so
            ' both agree on which entries count.
            If obitem.CmdCounter = 0 Then Continue For
            Dim olvNewItem As New ListViewItem
            ' The Name serves as the row key, so rows can be looked up by PcdId through the Items
            ' key indexer.
            olvNewItem.Name = obitem.PcdId
            ' The data object itself rides on the row, which lets the selection methods and
            ' GetSelectedItems reach it without searching the lists.
            olvNewItem.Tag = obitem
            olvNewItem.Checked = obitem.Selected
            ' The key is resolved against the ImageList assigned to the view; a key with no
            ' matching image shows no icon.
            olvNewItem.ImageKey = Me.ConvertToImageKey(obitem.CmdType)
            ' Without this, the row's own style would override the per-cell back and fore colors
            ' set below.
            olvNewItem.UseItemStyleForSubItems = False

            ' Black remains only if typeUpdate matches none of the three cases.
            Dim newItemBackColor As Color = Color.Black
            Dim olvSubItem As ListViewItem.ListViewSubItem

            Select Case typeUpdate
                Case UpdateTypeEnum.Added
                    newItemBackColor = Me.ColorForAddedItem
                Case UpdateTypeEnum.Removed
                    newItemBackColor = Me.ColorForRemovedItem
                Case UpdateTypeEnum.Modified
                    newItemBackColor = Me.ColorForModifiedItem
            End Select

            ' Column 1 holds the localized change-type text. GetSelectedItems later classifies
            ' rows by comparing against these same resource strings, so the three strings must
            ' differ from each other.
            olvSubItem = New ListViewItem.ListViewSubItem
            Select Case typeUpdate
                Case UpdateTypeEnum.Added
                    olvSubItem.Text = gRM.GetString("sAddedItem")
                Case UpdateTypeEnum.Removed
                    olvSubItem.Text = gRM.GetString("sRemovedItem")
                Case UpdateTypeEnum.Modified
                    olvSubItem.Text = gRM.GetString("sModifiedItem")
            End Select
            olvSubItem.BackColor = newItemBackColor
            olvNewItem.SubItems.Add(olvSubItem)

            ' The change flags come from a CharDataStatus carried in the data object's Tag. When
            ' that Tag is Nothing, no cell is highlighted.
            Dim mbItemStatus As CharDataStatus = CType(obitem.Tag, CharDataStatus)

            olvSubItem = New ListViewItem.ListViewSubItem
            olvSubItem.Text = obitem.PcdId
            ' The PcdId cell turns the highlight color only when its change flag is set; the
            ' nominal and tolerance cells below follow the same pattern.
            If Not mbItemStatus Is Nothing _
                    AndAlso mbItemStatus.PcdIdChanged = True Then
                olvSubItem.ForeColor = Me.ColorForHighlightedModifiedItem
            End If
            olvSubItem.BackColor = newItemBackColor
            olvNewItem.SubItems.Add(olvSubItem)

            olvSubItem = New ListViewItem.ListViewSubItem
            ' The UID cell has no change flag and is never highlighted.
            olvSubItem.Text = obitem.UID
            olvSubItem.BackColor = newItemBackColor
            olvNewItem.SubItems.Add(olvSubItem)

            olvSubItem = New ListViewItem.ListViewSubItem
            olvSubItem.Text = obitem.Nominal.ToString
            If Not mbItemStatus Is Nothing _
                    AndAlso mbItemStatus.NominalValueChanged = True Then
                olvSubItem.ForeColor = Me.ColorForHighlightedModifiedItem
            End If
            olvSubItem.BackColor = newItemBackColor
            olvNewItem.SubItems.Add(olvSubItem)

            olvSubItem = New ListViewItem.ListViewSubItem
            olvSubItem.Text = obitem.UTol.ToString
            If Not mbItemStatus Is Nothing _
                    AndAlso mbItemStatus.UpperToleranceValueChanged = True Then
                olvSubItem.ForeColor = Me.ColorForHighlightedModifiedItem
            End If
            olvSubItem.BackColor = newItemBackColor
            olvNewItem.SubItems.Add(olvSubItem)

            olvSubItem = New ListViewItem.ListViewSubItem
            olvSubItem.Text = obitem.LTol.ToString
            If Not mbItemStatus Is Nothing _
                    AndAlso mbItemStatus.LowerToleranceValueChanged = True Then
                olvSubItem.ForeColor = Me.ColorForHighlightedModifiedItem
            End If
            olvSubItem.BackColor = newItemBackColor
            olvNewItem.SubItems.Add(olvSubItem)

            ' The row joins the view only after all six subitems are in place.
            Me.Items.Add(olvNewItem)
        Next

    End Sub

    ''' <summary>
    ''' Clear selected entries from list
    ''' </summary>
    ''' <param name="itemList">item list</param>
    ''' <param name="typeUpdate">type of change</param>
    Public Sub RemoveItemsFromDataList(ByRef itemList As CollectionCharacteristicsData, ByVal typeUpdate As UpdateTypeEnum)
        ' Each object in itemList is removed from the target list that typeUpdate picks. The view
        ' itself is not touched, so rows for removed objects stay visible until UpdateAllItems
        ' runs again.
        For Each obitem As classCharacteristicData In itemList
            Select Case typeUpdate
                Case UpdateTypeEnum.Added
                    Me.AddedCharacteristicList.Remove(obitem)
                Case UpdateTypeEnum.Removed
                    Me.RemovedCharacteristicList.Remove(obitem)
                Case UpdateTypeEnum.Modified
                    Me.ModifiedCharacteristicList.Remove(obitem)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Get all selected items to add, remove and modify
    ''' </summary>
    ''' <param name="addedItems">Added items</param>
    ''' <param name="removedItems">Removed items</param>
    ''' <param name="modifiedItems">Modified items</param>
    Public Sub GetSelectedItems(ByRef addedItems As CollectionCharacteristicsData, _
                                ByRef removedItems As CollectionCharacteristicsData, _
                                ByRef modifiedItems As CollectionCharacteristicsData)
        ' The ByRef arguments always receive new collections, so whatever the caller passed in is
        ' replaced rather than filled.
        addedItems = New CollectionCharacteristicsData
        removedItems = New CollectionCharacteristicsData
        modifiedItems = New CollectionCharacteristicsData

        For Each olvitem As ListViewItem In Me.Items
            ' Every row's highlight is synced to its checkbox, so after this call checked rows
            ' also appear selected.
            olvitem.Selected = olvitem.Checked
            If Not olvitem.Checked Then Continue For

            ' Classification relies only on the trimmed column 1 text. For example, a checked row
            ' whose text equals the sRemovedItem string goes to removedItems. A row matching none
            ' of the three strings is dropped. If two resource strings were equal, every such row
            ' would land in the earlier branch.
            If olvitem.SubItems.Item(1).Text.Trim = gRM.GetString("sAddedItem") Then
                addedItems.Add(olvitem.Tag)
            ElseIf olvitem.SubItems.Item(1).Text.Trim = gRM.GetString("sRemovedItem") Then
                removedItems.Add(olvitem.Tag)
            ElseIf olvitem.SubItems.Item(1).Text.Trim = gRM.GetString("sModifiedItem") Then
                modifiedItems.Add(olvitem.Tag)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Check, if any item is selected
    ''' </summary>
    ''' <returns>true = no item selected</returns>
    Public Function NoItemsSelected() As Boolean

        ' This reads the data lists, not the view, so entries hidden by DisplayType still count.
        ' With DisplayType set to Added, a selected entry in the removed list still makes the
        ' result False. The result is True when all lists are Nothing or empty.
        If Not Me.AddedCharacteristicList Is Nothing Then
            For Each obitem As classCharacteristicData In Me.AddedCharacteristicList
                If obitem.CmdCounter = 0 Then Continue For
                If obitem.Selected Then Return False
            Next
        End If

        If Not Me.RemovedCharacteristicList Is Nothing Then
            For Each obitem As classCharacteristicData In Me.RemovedCharacteristicList
                If obitem.CmdCounter = 0 Then Continue For
                If obitem.Selected Then Return False
            Next
        End If

        If Not Me.ModifiedCharacteristicList Is Nothing Then
            For Each obitem As classCharacteristicData In Me.ModifiedCharacteristicList
                If obitem.CmdCounter = 0 Then Continue For
                If obitem.Selected Then Return False
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Select all characteristics
    ''' </summary>
    Public Sub SelectAll()
        ' Only rows currently in the view change. Entries filtered out by DisplayType or by a
        ' CmdCounter of 0 keep their old Selected value.
        For Each obitem As ListViewItem In Me.Items
            obitem.Checked = True
            CType(obitem.Tag, classCharacteristicData).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Deselect all characteristics
    ''' </summary>
    Public Sub UnselectAll()
        ' As with SelectAll, only the rows currently shown are cleared; hidden entries keep their
        ' Selected value.
        For Each obitem As ListViewItem In Me.Items
            obitem.Checked = False
            CType(obitem.Tag, classCharacteristicData).Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Convert to key for CmdTyp
    ''' </summary>
    ''' <param name="cmdType">FCF name or Dim name</param>
    ''' <returns>Key value for images</returns>
    Private Function ConvertToImageKey(ByVal cmdType As String) As String
        ' String.Contains compares ordinally and ignores Option Compare Text, so only an
        ' upper-case "FCF_" reaches the second branch.
        If Not cmdType.Contains("FCF_") Then
            ' The string is converted to OBTYPE as a number, so the non-FCF branch expects cmdType
            ' to hold a numeric value. Several OBTYPE values share one image, for example every
            ' plain location type maps to the location icon.
            Select Case CType(cmdType, OBTYPE)
                Case OBTYPE.DIMENSION_2D_ANGLE : Return "ANGLE_small.bmp"
                Case OBTYPE.DIMENSION_2D_DISTANCE : Return "DISTANCE_small.bmp"
                Case OBTYPE.DIMENSION_3D_ANGLE : Return "ANGLE_small.bmp"
                Case OBTYPE.DIMENSION_3D_DISTANCE : Return "DISTANCE_small.bmp"
                Case OBTYPE.DIMENSION_A_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_ANGULARITY : Return "ANGULARITY_small.bmp"
                Case OBTYPE.DIMENSION_CIRCULAR_RUNOUT : Return "RUNOUT_small.bmp"
                Case OBTYPE.DIMENSION_ROUNDNESS : Return "ROUNDNESS_small.bmp"
                Case OBTYPE.DIMENSION_COAXIALITY : Return "COAXIALITY_small.bmp"
                Case OBTYPE.DIMENSION_CONCENTRICITY : Return "CONCENTRICITY_small.bmp"
                Case OBTYPE.DIMENSION_CYLINDRICITY : Return "CYLINDRICITY_small.bmp"
                Case OBTYPE.DIMENSION_D_LOCATION : Return "DIAMETER11_small.bmp"
                Case OBTYPE.DIMENSION_FLATNESS : Return "FLATNESS_small.bmp"
                Case OBTYPE.DIMENSION_FLATNESS_LOCATION : Return "FLATNESS_small.bmp"
                Case OBTYPE.DIMENSION_H_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_KEYIN : Return "KEYIN_small.bmp"
                Case OBTYPE.DIMENSION_L_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_PA_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_PARALLELISM : Return "PARALLELISM_small.bmp"
                Case OBTYPE.DIMENSION_PD_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_PERPENDICULARITY : Return "PERPENDICULARITY_small.bmp"
                Case OBTYPE.DIMENSION_PR_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_PROFILE_LINE : Return "PROFILE_LINE_small.bmp"
                Case OBTYPE.DIMENSION_PROFILE : Return "PROFILE_SURFACE_small.bmp"
                Case OBTYPE.DIMENSION_R_LOCATION : Return "RADIUS_small.bmp"
                Case OBTYPE.DIMENSION_ROUNDNESS_LOCATION : Return "ROUNDNESS_small.bmp"
                Case OBTYPE.DIMENSION_RS_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_RT_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_S_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_STRAIGHTNESS : Return "STRAIGHTNESS_small.bmp"
                Case OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION : Return "STRAIGHTNESS_small.bmp"
                Case OBTYPE.DIMENSION_SYMMETRY : Return "SYMMETRY_small.bmp"
                Case OBTYPE.DIMENSION_T_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_RUNOUT : Return "TOTAL_RUNOUT_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_D1_LOCATION : Return "DIAMETER11_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_D2_LOCATION : Return "DIAMETER11_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_D3_LOCATION : Return "DIAMETER11_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_DD_LOCATION : Return "DIAMETER11_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_DF_LOCATION : Return "DIAMETER11_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_DIAM_LOCATION : Return "TRUEPOS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_FLATNESS_LOCATION : Return "FLATNESS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_LD_LOCATION : Return "TRUEPOS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_LF_LOCATION : Return "TRUEPOS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_PA_LOCATION : Return "TRUEPOS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_PR_LOCATION : Return "TRUEPOS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_ROUNDNESS_LOCATION : Return "ROUNDNESS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_STRAIGHTNESS_LOCATION : Return "STRAIGHTNESS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_WD_LOCATION : Return "TRUEPOS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_WF_LOCATION : Return "TRUEPOS_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_X_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_Y_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_TRUE_Z_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_X_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_Y_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.DIMENSION_Z_LOCATION : Return "LOCATION_small.bmp"
                Case OBTYPE.X_TEMPERATURE : Return "READTEPERATURE_small.bmp"
                Case OBTYPE.Y_TEMPERATURE : Return "READTEPERATURE_small.bmp"
                Case OBTYPE.Z_TEMPERATURE : Return "READTEPERATURE_small.bmp"
                Case OBTYPE.PART_TEMPERATURE : Return "READTEPERATURE_small.bmp"
                Case OBTYPE.GAGE_FEATURE : Return "CALIPER_small.bmp"
                Case OBTYPE.SECTION_2DRADIUS : Return "Section2DRadius_small.bmp"
                ' Any OBTYPE not listed falls back to the key-in icon.
                Case Else : Return "KEYIN_small.bmp"
            End Select
        Else
            ' Each Case compares the whole string, so "FCF_10" matches only its own case, never
            ' "FCF_1". For example, "FCF_2" yields the true-position icon, and an unlisted
            ' "FCF_99" falls through to the key-in icon.
            Select Case cmdType
                Case "FCF_1" : Return "LOCATION_small.bmp"
                Case "FCF_2" : Return "TRUEPOS_small.bmp"
                Case "FCF_3" : Return "DISTANCE_small.bmp"
                Case "FCF_4" : Return "ANGLE_small.bmp"
                Case "FCF_5" : Return "CONCENTRICITY_small.bmp"
                Case "FCF_6" : Return "COAXIALITY_small.bmp"
                Case "FCF_7" : Return "ROUNDNESS_small.bmp"
                Case "FCF_8" : Return "CYLINDRICITY_small.bmp"
                Case "FCF_9" : Return "STRAIGHTNESS_small.bmp"
                Case "FCF_10" : Return "FLATNESS_small.bmp"
                Case "FCF_11" : Return "PERPENDICULARITY_small.bmp"
                Case "FCF_12" : Return "PARALLELISM_small.bmp"
                Case "FCF_13" : Return "TOTAL_RUNOUT_small.bmp"
                Case "FCF_14" : Return "RUNOUT_small.bmp"
                Case "FCF_15" : Return "PROFILE_SURFACE_small.bmp"
                Case "FCF_16" : Return "PROFILE_LINE_small.bmp"
                Case "FCF_17" : Return "ANGULARITY_small.bmp"
                Case "FCF_18" : Return "SYMMETRY_small.bmp"
                Case "FCF_19" : Return "KEYIN_small.bmp"
                Case "FCF_20" : Return "RADIUS_small.bmp"
                Case "FCF_21" : Return "DIAMETER11_small.bmp"
                Case Else : Return "KEYIN_small.bmp"
            End Select
        End If
    End Function

    ''' <summary>
    ''' Update selected property
    ''' </summary>
    ''' <param name="sender">trigger object</param>
    ''' <param name="e">event arguments</param>
    Private Sub Item_Checked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles Me.ItemChecked
        ' Writing the checkbox state back into Selected keeps NoItemsSelected in step with user
        ' clicks. The cast fails for any row whose Tag is not a classCharacteristicData.
        Dim charData As classCharacteristicData = CType(e.Item.Tag, classCharacteristicData)
        charData.Selected = e.Item.Checked
    End Sub

#End Region

End Class
