' Sorts a ListView by the clicked column and marks that column's header text with "> " for
' ascending or "< " for descending. The click handler reads the previous sort column from a ByRef
' argument, which the caller keeps between clicks. It strips the old marker, picks the new order,
' prefixes the new header, installs a ListViewComparer and calls Sort. The comparer compares the
' chosen column's text as numbers, then as dates, and otherwise as strings.
Imports System.Windows.Forms

Module mListViewFunctions

    #Region "SortListViewItems"

    ''' <summary>
    ''' The caller passes the same m_SortingColumn variable on every click, because it is both read
    ''' and replaced here; Nothing means no column has been sorted yet.
    ''' </summary>
    Public Sub lvwBooks_ColumnClick(ByRef lvwBooks As System.Windows.Forms.ListView, ByRef m_SortingColumn As System.Windows.Forms.ColumnHeader, ByVal e As System.Windows.Forms.ColumnClickEventArgs)

        'Sorts a ListView control by column

        Dim new_sorting_column As ColumnHeader
        Dim sort_order As System.Windows.Forms.SortOrder
        On Error Resume Next
        ' Get the new sorting column.
        new_sorting_column = lvwBooks.Columns(e.Column)

        ' Figure out the new sorting order.
        If (m_SortingColumn Is Nothing) Then
            ' New column. Sort ascending.
            sort_order = SortOrder.Ascending
        Else
            ' See if this is the same column.
            If (new_sorting_column.Equals(m_SortingColumn)) Then
                ' Same column. Switch the sort order.
                If (m_SortingColumn.Text.StartsWith("> ")) Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order.
        m_SortingColumn = new_sorting_column
        If (sort_order = SortOrder.Ascending) Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        lvwBooks.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)

        ' Sort.
        lvwBooks.Sort()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Compares two ListViewItems by the text of one subitem column, in the direction fixed at
    ''' construction.
    ''' </summary>
    Public Class ListViewComparer
        Implements System.Collections.IComparer
        Private m_ColumnNumber As Integer
        Private m_SortOrder As SortOrder

        Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
            Me.m_ColumnNumber = column_number
            Me.m_SortOrder = sort_order
        End Sub

        'Compares items inthe control
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim item_x As ListViewItem = CType(x, ListViewItem)
            Dim item_y As ListViewItem = CType(y, ListViewItem)

            'get values
            On Error Resume Next
            Dim string_x As String
            ' A row with too few subitems is compared as an empty string; IsNumeric and IsDate are
            ' false for "", so such pairs fall through to plain string comparison.
            If item_x.SubItems.Count <= m_ColumnNumber Then
                string_x = ""
            Else
                string_x = item_x.SubItems(m_ColumnNumber).Text
            End If

            Dim string_y As String
            If item_y.SubItems.Count <= m_ColumnNumber Then
                string_y = ""
            Else
                string_y = item_y.SubItems(m_ColumnNumber).Text
            End If

            'check for numeric
            If m_SortOrder = SortOrder.Ascending Then
                ' Numbers are tried before strings so that, for example, "9" and "10" sort as 9
                ' before 10, where String.Compare would put "10" first; both values must be
                ' numeric or the test moves on.
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Dim dbl_x As Double = CDbl(string_x)
                    Return dbl_x.CompareTo(CDbl(string_y))
                ElseIf IsDate(string_x) And IsDate(string_y) Then
                    Dim date_x As DateTime = DateTime.Parse(string_x)
                    Return date_x.CompareTo(DateTime.Parse(string_y))
                Else
                    Return String.Compare(string_x, string_y)
                End If
            Else
                'decending
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Dim dbl_y As Double = CDbl(string_y)
                    Return dbl_y.CompareTo(CDbl(string_x))
                ElseIf IsDate(string_x) And IsDate(string_y) Then
                    Dim date_y As DateTime = DateTime.Parse(string_y)
                    Return date_y.CompareTo(DateTime.Parse(string_x))
                Else
                    Return String.Compare(string_y, string_x)
                End If
            End If
            Err.Clear()
        End Function
    End Class
    #End Region

End Module
