Namespace PolyMap
''' <summary>
''' The map view: its edges in degrees and the degrees per pixel each way (positive). Pixel (0, 0)
''' is the top left corner.
''' </summary>
Public Class MapCoordinates
    Public Top As Double
    Public Bottom As Double
    Public Left As Double
    Public Right As Double
    Public XtoLon As Double
    Public YtoLat As Double

    Public ReadOnly Property CenterX() As Double
        Get
            Return (Left + Right) / 2
        End Get
    End Property

    Public ReadOnly Property CenterY() As Double
        Get
            Return (Top + Bottom) / 2
        End Get
    End Property

    ''' <summary>Width in degrees of longitude.</summary>
    Public ReadOnly Property Width() As Double
        Get
            Return Right - Left
        End Get
    End Property

    ''' <summary>Height in degrees of latitude.</summary>
    Public ReadOnly Property Height() As Double
        Get
            Return Top - Bottom
        End Get
    End Property

    Public Function XpixToLon(ByVal px As Double) As Double
        Return Left + px * XtoLon
    End Function

    Public Function YpixToLat(ByVal py As Double) As Double
        Return Top - py * YtoLat
    End Function

    ''' <summary>The view as a four-cornered polygon.</summary>
    Public Function ToPolygon() As MapPoly
        Dim pts As New MapPoints
        pts.Add(New MapPoint(Left, Top, ""))
        pts.Add(New MapPoint(Right, Top, ""))
        pts.Add(New MapPoint(Right, Bottom, ""))
        pts.Add(New MapPoint(Left, Bottom, ""))
        Return New MapPoly(New MapParts(pts), "")
    End Function
End Class
End Namespace
