''' <summary>
''' One quad of the county's quad layer, read from a "NUMBER:NAME:QUAD,body" shape. Sorted and
''' listed by number on the Jump tab.
''' </summary>
Public Class CLorvemexQuad
    Implements IComparable

    Public m_szNumber As String
    Public m_szQuad As String
    Public m_poly As PolyMap.MapPoly

    Public Sub New(ByVal szRecord As String)
        m_poly = New PolyMap.MapPoly(szRecord)
        m_poly.Pen = New Pen(Color.Orange, 3)
        Dim szFields() As String = m_poly.Name.Split(":"c)
        m_szNumber = szFields(0)
        m_szQuad = szFields(2)
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return String.Compare(m_szNumber, CType(obj, CLorvemexQuad).m_szNumber)
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("{0} {1}", m_szNumber, m_szQuad)
    End Function
End Class
