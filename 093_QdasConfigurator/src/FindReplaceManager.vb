' Provides find, replace and replace-all over the cells of a WinForms DataGridView, working with
' 1-based row and column positions. FindNext takes a start from the grid's current cell
' (GetStartingSearchPosition), walks cells row by row forward or backward without wrapping
' (FindItem), and tests each cell's formatted text (CheckCellMatching). A found cell is painted,
' scrolled into view and made current, and its old colors are kept in a FindReplaceCellItem for
' later restoring. Replace acts on the last found cell and then calls FindNext, while ReplaceAll
' scans the whole grid on its own. Option Compare Text makes = and <> string tests
' case-insensitive.
Option Compare Text

Imports System.Windows.Forms

''' <summary>
''' Remembers one highlighted cell and the colors it had before highlighting; ResetColor needs Cell
''' to be set.
''' </summary>
Public Class FindReplaceCellItem

    Public Property Cell As DataGridViewCell = Nothing
    Public Property OriginalSelectionBackColor As Color
    Public Property OriginalBackColor As Color

    Public Sub ResetColor()
        Cell.Style.BackColor = OriginalBackColor
        Cell.Style.SelectionBackColor = OriginalSelectionBackColor
    End Sub

End Class

''' <summary>
''' Immutable set of search flags; MatchWholeWord is applied as equality with the entire cell text,
''' not as word boundaries inside it.
''' </summary>
Public Class FindOptions

    Public Sub New(matchCase As Boolean, matchWholeWord As Boolean, searchUp As Boolean)
        myMatchCase = matchCase
        myMatchWholeWord = matchWholeWord
        mySearchUp = searchUp
    End Sub

    Private ReadOnly myMatchCase As Boolean = False
    Private ReadOnly myMatchWholeWord As Boolean = False
    Private ReadOnly mySearchUp As Boolean = False

    Public ReadOnly Property MatchCase
        Get
            Return myMatchCase
        End Get
    End Property

    Public ReadOnly Property MatchWholeWord
        Get
            Return myMatchWholeWord
        End Get
    End Property

    Public ReadOnly Property SearchUp
        Get
            Return mySearchUp
        End Get
    End Property

End Class

Public Class FindReplaceManager

    ''' <summary>
    ''' Field initializers run before this body, so the passed color replaces LightGreen; passing
    ''' Nothing turns off highlighting in FindNext.
    ''' </summary>
    Public Sub New(focusedItemColor)
        myFocusedItemColor = focusedItemColor
    End Sub

    ''' <summary>
    ''' Search text and grid of the previous FindNext, compared in SearchContentChanged to decide
    ''' whether the found state must be dropped.
    ''' </summary>
    Private mySavedSearchText As String = String.Empty
    Private mySavedDataGridView As DataGridView = Nothing
    ''' <summary>
    ''' True only while the last FindNext succeeded; it makes the next search start one cell past
    ''' the found one and lets Replace act on myFoundCellItem.
    ''' </summary>
    Private myFoundItem As Boolean = False
    Private ReadOnly myFoundCellItem As New FindReplaceCellItem
    'Color used to mark found cell
    Private ReadOnly myFocusedItemColor = Color.LightGreen

    ''' <summary>
    ''' Detects combo box cells by the name of their editing control type; the result comes back as
    ''' an Object holding a Boolean, hence the CBool at call sites.
    ''' </summary>
    Private Shared Function IsCellComboBoxType(cell As DataGridViewCell)
        Return If(cell.EditType IsNot Nothing AndAlso cell.EditType.ToString().Contains("DataGridViewComboBoxEditingControl"), True, False)
    End Function

    ''' <summary>
    ''' Scrolls only when the row lies outside the visible rows, and then puts it about half a
    ''' screen below the top. Example: with 20 rows shown, row 50 gives first displayed row 40; for
    ''' row 5, 5 - 10 is not positive, so row 0 is used.
    ''' </summary>
    Private Shared Sub BetterCellDisplayPosition(ByRef dataGridView As DataGridView, ByRef newCell As DataGridViewCell)
        'On SETI monitors, the scroll takes place from the centre of the display
        'On laptop screens, the grid is scrolled so that the cell is shown at the top

        Dim displayedRowCount = dataGridView.DisplayedRowCount(False)
        Dim firstIndex = dataGridView.FirstDisplayedCell.RowIndex
        If newCell.RowIndex < firstIndex Or newCell.RowIndex > firstIndex + displayedRowCount - 1 Then
            Dim setiRowDisplayIndex = 0
            If newCell.RowIndex - displayedRowCount / 2 > 0 Then
                setiRowDisplayIndex = newCell.RowIndex - displayedRowCount / 2
            End If
            dataGridView.FirstDisplayedScrollingRowIndex = setiRowDisplayIndex
        End If

    End Sub

    ''' <summary>
    ''' Tests one cell and, on a match, writes its 1-based row and column into rowIndex and
    ''' colIndex, which FindItem passes as its own position variables; without a match they stay
    ''' unchanged.
    ''' </summary>
    Private Shared Function CheckCellMatching(cell As DataGridViewCell,
                                              searchText As String, findOption As FindOptions,
                                              ByRef rowIndex As Integer, ByRef colIndex As Integer) As Boolean

        Dim foundItem As Boolean = False
        Dim cellText As String = cell.FormattedValue.ToString()

        If findOption.MatchWholeWord = True Then
            If findOption.MatchCase = True Then
                ' String.Equals is ordinal and ignores Option Compare Text, so this branch is
                ' case-sensitive.
                If String.Equals(cellText, searchText) Then
                    rowIndex = cell.RowIndex + 1
                    colIndex = cell.ColumnIndex + 1
                    foundItem = True
                End If
            Else ' Match case = False
                If cellText.ToUpper() = searchText.ToUpper() Then
                    rowIndex = cell.RowIndex + 1
                    colIndex = cell.ColumnIndex + 1
                    foundItem = True
                End If
            End If
        Else ' Match whole word = False
            If findOption.MatchCase = True Then
                ' Contains is an ordinal, case-sensitive substring test.
                If cellText.Contains(searchText) Then
                    rowIndex = cell.RowIndex + 1
                    colIndex = cell.ColumnIndex + 1
                    foundItem = True
                End If
            Else ' Match case = False
                If cellText.ToUpper().Contains(searchText.ToUpper()) Then
                    rowIndex = cell.RowIndex + 1
                    colIndex = cell.ColumnIndex + 1
                    foundItem = True
                End If
            End If
        End If

        Return foundItem
    End Function

    ''' <summary>
    ''' Scans from the 1-based position lastRow/lastCol, that cell included, toward the end or the
    ''' start of the grid and stops at the edge without wrapping; on success lastRow/lastCol hold
    ''' the match.
    ''' </summary>
    Private Shared Function FindItem(dataGridView As DataGridView, searchText As String, findOption As FindOptions,
                                     ByRef lastRow As Integer, ByRef lastCol As Integer) As Boolean
        Dim foundItem As Boolean = False

        If findOption.SearchUp = False Then
            For rowIndex As Integer = lastRow - 1 To dataGridView.Rows.Count - 1
                Dim row As DataGridViewRow = dataGridView.Rows(rowIndex)
                For colIndex As Integer = lastCol - 1 To row.Cells.Count - 1
                    foundItem = CheckCellMatching(row.Cells(colIndex), searchText, findOption, lastRow, lastCol)
                    If foundItem = True Then
                        Exit For
                    End If
                    If colIndex = row.Cells.Count - 1 Then
                        ' The inner loop's start is fixed when the loop is entered, so resetting
                        ' lastCol here makes the next row start at column 0. Example: in a 3x4
                        ' grid starting at (2,3), row 1 is checked from column 2, then rows 2 and
                        ' 3 from column 0.
                        lastCol = 1
                    End If
                    ' Checked after the match test, so a match in the very last cell is still
                    ' returned.
                    If rowIndex = dataGridView.Rows.Count - 1 And colIndex = row.Cells.Count - 1 Then
                        Return False
                    End If
                Next
                If foundItem = True Then
                    Exit For
                End If
            Next
        Else ' Search Up = True
            For rowIndex As Integer = lastRow - 1 To 0 Step -1
                Dim row As DataGridViewRow = dataGridView.Rows(rowIndex)
                For colIndex As Integer = lastCol - 1 To 0 Step -1
                    foundItem = CheckCellMatching(row.Cells(colIndex), searchText, findOption, lastRow, lastCol)
                    If foundItem = True Then
                        Exit For
                    End If
                    If colIndex = 0 Then
                        ' Mirror of the downward case: the previous row is entered at its last
                        ' column.
                        lastCol = row.Cells.Count
                    End If
                    If rowIndex = 0 And colIndex = 0 Then
                        Return False
                    End If
                Next
                If foundItem = True Then
                    Exit For
                End If
            Next
        End If

        Return foundItem
    End Function

    ''' <summary>
    ''' Turns the current cell into a 1-based start position and needs CurrentCell to be set. After
    ''' a successful find, it steps one cell past the found (current) cell, so repeated Find or
    ''' Replace moves on instead of hitting the same cell again.
    ''' </summary>
    Private Sub GetStartingSearchPosition(dataGridView As DataGridView, findOption As FindOptions,
                                          ByRef lastRow As Integer, ByRef lastCol As Integer)
        Dim rowIndex As Integer = dataGridView.CurrentCell.RowIndex + 1
        Dim colIndex As Integer = dataGridView.CurrentCell.ColumnIndex + 1

        lastRow = 1
        lastCol = 1
        ' A current cell index of -1 gives 0 here, and the start then stays at 1.
        If rowIndex > 0 Then
            lastRow = rowIndex
        End If
        If colIndex > 0 Then
            lastCol = colIndex
        End If

        If myFoundItem = True Then
            'when looking for next item to replace, all need to be updated
            'otherwise the curent cell selected is being reaplced over and over
            If findOption.SearchUp = False Then
                If colIndex = dataGridView.Rows(rowIndex - 1).Cells.Count Then
                    ' Moving past the last row gives lastRow = Rows.Count + 1, for which
                    ' FindItem's loop runs zero times and returns False.
                    lastRow = lastRow + 1
                    lastCol = 1
                Else
                    lastCol = lastCol + 1
                End If
            Else 'Searching up
                If colIndex = 1 Then
                    lastRow = lastRow - 1
                    ' At the first row there is no previous row, so the position is clamped to
                    ' cell (1,1).
                    If lastRow < 1 Then lastRow = 1
                    lastCol = 1
                    If rowIndex > 1 Then lastCol = dataGridView.Rows(lastRow - 1).Cells.Count
                Else
                    lastCol = lastCol - 1
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the text-mode &lt;&gt; from Option Compare Text, so typing the same search text in a
    ''' different case keeps the current position.
    ''' </summary>
    Private Function SearchContentChanged(searchText As String, dataGridView As DataGridView) As Boolean
        Return mySavedSearchText <> searchText Or
               Not ReferenceEquals(mySavedDataGridView, dataGridView)
    End Function

    ''' <summary>
    ''' Restores the previously highlighted cell and clears myFoundItem, so the next search starts
    ''' at the current cell itself.
    ''' </summary>
    Private Sub ResetSearchStatus(searchText As String, ByRef dataGridView As DataGridView)
        If myFoundCellItem.Cell IsNot Nothing Then
            myFoundCellItem.ResetColor()
        End If
        mySavedSearchText = searchText
        mySavedDataGridView = dataGridView
        myFoundItem = False
    End Sub

    ''' <summary>
    ''' Finds the next match from the current cell in the chosen direction, highlights it, makes it
    ''' current and opens it for editing; returns False and keeps no found state when nothing
    ''' matches further on.
    ''' </summary>
    Public Function FindNext(searchText As String, findOption As FindOptions,
                             ByRef dataGridView As DataGridView) As Boolean

        ' Whitespace-only search text is rejected here, while Replace and ReplaceAll reject only
        ' an empty string.
        If searchText.Trim() = String.Empty Or dataGridView.RowCount = 0 Then
            Return False
        End If

        If SearchContentChanged(searchText, dataGridView) Then
            ResetSearchStatus(searchText, dataGridView)
        End If

        Dim lastRow As Integer = 1
        Dim lastCol As Integer = 1
        GetStartingSearchPosition(dataGridView, findOption, lastRow, lastCol)
        ' Cleared before searching so that a failed search leaves Replace with nothing to act on.
        myFoundItem = False

        If FindItem(dataGridView, searchText, findOption, lastRow, lastCol) Then
            'Item was found - reset color of previous cell so this appears the only one selected
            'Reset only if the current cell is a valid cell (not -1 o rless than -1
            If (dataGridView.CurrentCell.RowIndex + 1 > 0) And (dataGridView.CurrentCell.ColumnIndex + 1 > 0) And (myFoundCellItem.Cell IsNot Nothing) Then
                myFoundCellItem.ResetColor()
            End If
            Dim foundCell As DataGridViewCell = dataGridView.Rows(lastRow - 1).Cells(lastCol - 1)
            ' Original colors are saved before painting so ResetColor can restore them later.
            myFoundCellItem.OriginalBackColor = foundCell.Style.BackColor
            myFoundCellItem.OriginalSelectionBackColor = foundCell.Style.SelectionBackColor
            myFoundCellItem.Cell = foundCell
            If (myFocusedItemColor IsNot Nothing) Then
                foundCell.Style.SelectionBackColor = myFocusedItemColor
                foundCell.Style.BackColor = myFocusedItemColor
            End If

            BetterCellDisplayPosition(dataGridView, foundCell)
            dataGridView.CurrentCell = foundCell
            ' BeginEdit(False) enters edit mode without selecting all of the cell's text.
            dataGridView.BeginEdit(False)

            myFoundItem = True

        End If

        Return myFoundItem

    End Function

    ''' <summary>
    ''' Returns the part of originalText that matches foundString ignoring case, in originalText's
    ''' own casing, or an empty string. Example: ("Motor Speed", "SPEED") gives "Speed", which the
    ''' case-sensitive String.Replace can then find.
    ''' </summary>
    Private Shared Function FindStringWithNoMatchCase(originalText As String, foundString As String) As String
        Dim foundCharacters As String = String.Empty
        Dim i = originalText.ToUpper().IndexOf(foundString.ToUpper(), StringComparison.Ordinal)
        If i >= 0 Then
            foundCharacters = originalText.Substring(i, foundString.Length)
        End If
        Return foundCharacters
    End Function

    ''' <summary>
    ''' Replaces in the cell found by the last FindNext, then calls FindNext, which, with
    ''' myFoundItem still set, moves on to the following match.
    ''' </summary>
    Public Sub Replace(searchText As String, replaceText As String, findOption As FindOptions,
                       ByRef dataGridView As DataGridView)

        If searchText = String.Empty Or dataGridView.RowCount = 0 Then
            Return
        End If

        If myFoundItem Then
            Dim cell = myFoundCellItem.Cell
            'Special case for combo box - if the replace text is an item name, selectit as value
            If CBool(IsCellComboBoxType(cell)) Then
                Dim cellComboBox = CType(cell, DataGridViewComboBoxCell)
                For Each item As String In cellComboBox.Items
                    If replaceText.ToUpper() = item.ToUpper() Then
                        cellComboBox.Value = item
                    End If
                Next
            ElseIf Not cell.ReadOnly Then
                If findOption.MatchCase = True Then
                    cell.Value = cell.Value.ToString().Replace(searchText, replaceText)
                Else
                    ' Only the first found casing is replaced, wherever it occurs. Example: value
                    ' "ab AB" with search "ab" gives foundChar "ab", so "AB" is kept.
                    Dim foundChar = FindStringWithNoMatchCase(cell.Value.ToString(), searchText)
                    ' A match made only of spaces is skipped by this Trim test.
                    If foundChar.Trim() <> String.Empty Then
                        cell.Value = cell.Value.ToString().Replace(foundChar, replaceText)
                        ' EndEdit commits the edit that FindNext opened with BeginEdit.
                        dataGridView.EndEdit()
                    End If
                End If
            End If
        End If

        FindNext(searchText, findOption, dataGridView)

    End Sub

    ''' <summary>
    ''' Scans every cell from the top left regardless of the current cell and the found state, and
    ''' returns the number of cells changed, counting a cell once however many occurrences it held;
    ''' highlighting is not touched.
    ''' </summary>
    Public Function ReplaceAll(searchText As String, replaceText As String, findOption As FindOptions,
                               ByRef dataGridView As DataGridView) As Integer
        If searchText = String.Empty Or dataGridView.RowCount = 0 Then
            Return 0
        End If

        Dim replaceCounts As Integer = 0
        For rowIndex As Integer = 0 To dataGridView.Rows.Count - 1
            Dim row As DataGridViewRow = dataGridView.Rows(rowIndex)
            For colIndex As Integer = 0 To row.Cells.Count - 1
                Dim cell = row.Cells(colIndex)
                ' Matching uses the formatted text, while the replacement works on the cell's
                ' Value.
                Dim cellText As String = cell.FormattedValue.ToString()
                Dim cellCombo As DataGridViewComboBoxCell = Nothing
                If CBool(IsCellComboBoxType(cell)) Then
                    cellCombo = CType(cell, DataGridViewComboBoxCell)
                End If

                If findOption.MatchWholeWord = True Then
                    If findOption.MatchCase = False Then
                        If cellText.ToUpper() = searchText.ToUpper() And Not cell.ReadOnly Then
                            'Special case for combo box - if the replace text is an item name, selectit as value
                            If CBool(IsCellComboBoxType(cell)) Then
                                For Each item As String In cellCombo.Items
                                    If replaceText.ToUpper() = item.ToUpper() Then
                                        cellCombo.Value = item
                                        replaceCounts += 1
                                        ' Leaves the item loop and the branches once the combo
                                        ' value is set, going straight to the next cell.
                                        GoTo Continue_next_cell
                                    End If
                                Next
                            Else
                                ' Case-insensitive path: as in Replace, only the first found
                                ' casing is replaced, and EndEdit commits each change.
                                Dim foundString = FindStringWithNoMatchCase(cell.Value.ToString(), searchText)
                                If foundString <> String.Empty Then
                                    cell.Value = cell.Value.ToString().Replace(foundString, replaceText)
                                    dataGridView.EndEdit()
                                    replaceCounts += 1
                                End If
                            End If
                        End If
                    Else
                        If String.Equals(cellText, searchText) And Not cell.ReadOnly Then
                            If CBool(IsCellComboBoxType(cell)) Then
                                For Each item As String In cellCombo.Items
                                    If replaceText.ToUpper() = item.ToUpper() Then
                                        cellCombo.Value = item
                                        replaceCounts += 1
                                        GoTo Continue_next_cell
                                    End If
                                Next
                            Else
                                ' The cell's text equals searchText here, so this replaces the
                                ' whole value.
                                cell.Value = cell.Value.ToString().Replace(searchText, replaceText)
                                replaceCounts += 1
                            End If
                        End If
                    End If
                Else
                    If findOption.MatchCase = False Then
                        If cellText.ToUpper().Contains(searchText.ToUpper()) And Not cell.ReadOnly Then
                            If CBool(IsCellComboBoxType(cell)) Then
                                For Each item As String In cellCombo.Items
                                    If replaceText.ToUpper() = item.ToUpper() Then
                                        cellCombo.Value = item
                                        replaceCounts += 1
                                        GoTo Continue_next_cell
                                    End If
                                Next
                            Else
                                Dim foundString = FindStringWithNoMatchCase(cell.Value.ToString(), searchText)
                                If foundString <> String.Empty Then
                                    cell.Value = cell.Value.ToString().Replace(foundString, replaceText)
                                    dataGridView.EndEdit()
                                    replaceCounts += 1
                                End If
                            End If
                        End If
                    Else
                        If cellText.Contains(searchText) And Not cell.ReadOnly Then
                            If CBool(IsCellComboBoxType(cell)) Then
                                For Each item As String In cellCombo.Items
                                    If replaceText.ToUpper() = item.ToUpper() Then
                                        cellCombo.Value = item
                                        replaceCounts += 1
                                        GoTo Continue_next_cell
                                    End If
                                Next
                            Else
                                cell.Value = cell.Value.ToString().Replace(searchText, replaceText)
                                replaceCounts += 1
                            End If
                        End If
                    End If
                End If


' Target of the combo GoTo statements; every other cell reaches it normally.
Continue_next_cell:
            Next
        Next
        ' Final commit of any edit still open after the scan.
        dataGridView.EndEdit()
        Return replaceCounts
    End Function

    ''' <summary>
    ''' Restores the colors of the last highlighted cell and ends editing on the last searched grid;
    ''' myFoundItem and the stored cell are left as they are.
    ''' </summary>
    Public Sub ResetStatus()
        If myFoundItem Or myFoundCellItem.Cell IsNot Nothing Then
            myFoundCellItem.ResetColor()
            mySavedDataGridView.EndEdit()
        End If
    End Sub

End Class
