''' <summary>
''' Orders ListView rows whose Tag is a PolygonSelection by polygon id.
''' </summary>
Public Class ListViewPolygonItemTagSorter
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As PolygonSelection = CType(CType(x, ListViewItem).Tag, PolygonSelection)
        Dim b As PolygonSelection = CType(CType(y, ListViewItem).Tag, PolygonSelection)
        Return a.m_nPolygonID.CompareTo(b.m_nPolygonID)
    End Function
End Class
