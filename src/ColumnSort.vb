''' <summary>
''' Compares two ListView items on one column; numbers compare as numbers, other text as text.
''' </summary>
Public Class ColumnSort
    Implements IComparer

    Private ReadOnly column As Integer
    Public bAscending As Boolean = True

    Public Sub New(ByVal column As Integer)
        Me.column = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As String = CType(x, ListViewItem).SubItems(column).Text
        Dim b As String = CType(y, ListViewItem).SubItems(column).Text
        Dim result As Integer
        If IsNumeric(a) And IsNumeric(b) Then
            result = CDbl(a).CompareTo(CDbl(b))
        Else
            result = String.Compare(a, b)
        End If
        If bAscending Then Return result Else Return -result
    End Function
End Class
