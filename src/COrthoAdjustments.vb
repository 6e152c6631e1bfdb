''' <summary>
''' Per-county corrections for ortho photos, keyed by st and co (for example "51003").
''' </summary>
Public Class COrthoAdjustments
    Private m_Entries As New Hashtable()

    ''' <summary>
    ''' Never Nothing: a county with no stored correction gets the identity entry.
    ''' </summary>
    Public Function GetOrthoAdjustment(ByVal szSTCO As String) As COrthoAdjustmentEntry
        If m_Entries.ContainsKey(szSTCO) Then Return CType(m_Entries(szSTCO), COrthoAdjustmentEntry)
        Return New COrthoAdjustmentEntry()
    End Function
End Class

''' <summary>
''' Rotation in degrees, zoom factors and pixel offsets applied to an ortho photo.
''' </summary>
Public Class COrthoAdjustmentEntry
    Public m_nAngle As Double = 0
    Public m_nXZoom As Double = 1.0
    Public m_nYZoom As Double = 1.0
    Public m_nXOffset As Integer = 0
    Public m_nYOffset As Integer = 0
End Class
