' A ListView that shows header entries as checkable rows and keeps each entry's Selected flag in
' step with its checkbox. The entries live in one shared list, set through HeaderItemList;
' UpdateAllItems rebuilds every row from that list. Each row's Tag holds its HeaderItem, so check
' changes write straight back to the list. Option Compare Text makes the name tests below
' case-insensitive.
Option Compare Text

Public Class HeaderItem
    Public Property Name As String = String.Empty
    Public Property Value As String = String.Empty
    Public Property OriginalValue As String = String.Empty
    Public Property Selected As Boolean = True
End Class

Public Class HeaderInfoListView
    Inherits ListView

    Private modifiedHeaderItems As List(Of HeaderItem) = Nothing

    Public Property HeaderItemList() As List(Of HeaderItem)
        Get
            Return modifiedHeaderItems
        End Get

        Set(ByVal value As List(Of HeaderItem))
            modifiedHeaderItems = value
        End Set
    End Property

    Public Sub UpdateAllItems()
        Dim listItem As ListViewItem
        Dim itemSub As ListViewItem.ListViewSubItem

        ' Old rows are cleared first so a rebuild never duplicates them; a Nothing list leaves the
        ' view empty.
        Items.Clear()

        If modifiedHeaderItems IsNot Nothing Then

            For Each ItemValue As HeaderItem In modifiedHeaderItems
                listItem = New ListViewItem

                listItem.Checked = ItemValue.Selected
                listItem.BackColor = Color.Yellow
                ' Only the names K1001, K1002 and K1004 get a localized label; any other name
                ' leaves the first column blank.
                If ItemValue.Name = "K1001" Then
                    listItem.Text = modGlobalDeclarations.gRM.GetString("sSerialNumber")
                ElseIf ItemValue.Name = "K1002" Then
                    listItem.Text = modGlobalDeclarations.gRM.GetString("sPartName")
                ElseIf ItemValue.Name = "K1004" Then
                    listItem.Text = modGlobalDeclarations.gRM.GetString("sRevisionNumber")
                End If
                listItem.Tag = ItemValue

                ' Columns after the label are the original value, then the current value.
                itemSub = New ListViewItem.ListViewSubItem
                itemSub.Text = ItemValue.OriginalValue

                listItem.SubItems.Add(itemSub)

                itemSub = New ListViewItem.ListViewSubItem
                itemSub.Text = ItemValue.Value

                listItem.SubItems.Add(itemSub)

                Items.Add(listItem)

            Next ItemValue
        End If
    End Sub


    Public Sub RemoveSelectedItemsFromDataList()
        Dim modifiedHeaderItemsList As New List(Of HeaderItem)

        ' Keeps only unchecked entries, e.g. A (checked) and B (unchecked) leave just B, then
        ' redraws.
        For Each ItemValue As HeaderItem In modifiedHeaderItems
            If Not ItemValue.Selected Then
                modifiedHeaderItemsList.Add(ItemValue)
            End If
        Next ItemValue

        modifiedHeaderItems = modifiedHeaderItemsList

        Call UpdateAllItems()
    End Sub

    ''' <summary>
    ''' ByRef lets a Nothing argument be replaced by a new list; rows are copied in display order,
    ''' with Selected taken from each checkbox.
    ''' </summary>
    Public Sub GetSelectedItems(ByRef modifiedHeaderItemsList As List(Of HeaderItem))
        Dim itemValue As HeaderItem

        If modifiedHeaderItemsList Is Nothing Then
            modifiedHeaderItemsList = New List(Of HeaderItem)
        End If

        modifiedHeaderItemsList.Clear()

        For Each item As ListViewItem In Items
            itemValue = DirectCast(item.Tag, HeaderItem)
            itemValue.Selected = item.Checked

            modifiedHeaderItemsList.Add(itemValue)
        Next item

    End Sub

    Public Function NoItemsSelected() As Boolean

        ' An unset or empty list counts as nothing selected.
        If modifiedHeaderItems IsNot Nothing Then
            For Each ItemValue As HeaderItem In modifiedHeaderItems
                If ItemValue.Selected Then
                    Return False
                End If
            Next ItemValue
        End If

        Return True
    End Function

    Private Sub Item_Checked(sender As Object, e As ItemCheckedEventArgs) Handles Me.ItemChecked
        ' Writing Selected here keeps NoItemsSelected and RemoveSelectedItemsFromDataList current
        ' as the user toggles boxes.
        Dim itemValue As HeaderItem = DirectCast(e.Item.Tag, HeaderItem)

        itemValue.Selected = e.Item.Checked
    End Sub

End Class
