''' <summary>
''' Pairs a m_szFIPS string with a PolygonSelection, stored as given.
''' </summary>
Public Class CExtraCountyIntersection
    Public m_szFIPS As String = String.Empty
    Public m_objPS As PolygonSelection = Nothing

    Public Sub New(ByVal szFIPS As String, ByRef objPS As PolygonSelection)
        m_szFIPS = szFIPS
        m_objPS = objPS
    End Sub
End Class
