' Sorts ListView rows by the text of one column. ListView calls Compare on each pair of items, and
' the order field flips the result for descending sorts.
Imports System.Collections
Imports System.Windows.Forms

Public Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Private order As SortOrder
    Public Sub New()
        col = 0
        order = SortOrder.Ascending
    End Sub
    Public Sub New(ByVal column As Integer, _
     ByVal order As SortOrder)

        col = column
        Me.order = order
    End Sub
    ''' <summary>
    ''' Both arguments must be ListViewItems with at least col+1 subitems. String.Compare orders the
    ''' text culture-aware and case-insensitively, so "a" vs "B" gives a negative value, and
    ''' Descending turns it positive.
    ''' </summary>
    Public Function Compare(ByVal x As Object, _
     ByVal y As Object) As Integer _
     Implements System.Collections.IComparer.Compare

        Dim returnVal As Integer = -1
        returnVal = [String].Compare( _
        CType(x, ListViewItem). _
        SubItems(col).Text, _
        CType(y, ListViewItem). _
        SubItems(col).Text)

        If order = SortOrder.Descending Then
            returnVal = returnVal * -1
        End If
        Return returnVal
    End Function
End Class
