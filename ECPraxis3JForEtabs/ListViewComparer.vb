''' <summary>
''' Orders ListViewItem objects for a ListView sort by item text or by the second column's text,
''' ascending or descending. Compare tests the four flags in the order NameDescending,
''' NameAscending, TypeDescending, TypeAscending, so the first set flag decides.
''' </summary>
Public Class ListViewComparer
    Implements IComparer
    Public NameAscending As Boolean
    Public NameDescending As Boolean
    Public TypeAscending As Boolean
    Public TypeDescending As Boolean

    ''' <summary>
    ''' Equal texts give 0; with no flag set, every pair returns 0.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item1, item2 As ListViewItem
        item1 = CType(x, ListViewItem)
        item2 = CType(y, ListViewItem)
        If NameDescending Then
            ' Descending flips the sign: for "b" against "a" the test fails and the texts differ,
            ' so -1 puts "b" first.
            If item1.Text < item2.Text Then
                Return 1
            Else
                Return If(item1.Text = item2.Text, 0, -1)
            End If
        ElseIf NameAscending Then
            If item1.Text > item2.Text Then
                Return 1
            Else
                Return If(item1.Text = item2.Text, 0, -1)
            End If
        ElseIf TypeDescending Then
            ' Every item needs at least two subitems here, or the index fails.
            If item1.SubItems(1).Text < item2.SubItems(1).Text Then
                Return 1
            Else
                Return If(item1.SubItems(1).Text = item2.SubItems(1).Text, 0, -1)
            End If
        ElseIf TypeAscending Then
            If item1.SubItems(1).Text > item2.SubItems(1).Text Then
                Return 1
            Else
                Return If(item1.SubItems(1).Text = item2.SubItems(1).Text, 0, -1)
            End If
        End If
    End Function

End Class
