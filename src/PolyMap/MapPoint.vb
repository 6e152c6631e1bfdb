Imports System.Collections.Generic
Imports System.Globalization

Namespace PolyMap
''' <summary>A point: X longitude, Y latitude, in decimal degrees.</summary>
Public Class MapPoint
    Public X As Double
    Public Y As Double
    Public Name As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal name As String)
        Me.X = x : Me.Y = y : Me.Name = name
    End Sub

    ''' <summary>The point at pixel (px, py) of the view.</summary>
    Public Sub New(ByVal px As Double, ByVal py As Double, ByVal coords As MapCoordinates, Optional ByVal name As String = Nothing)
        Me.New(coords.XpixToLon(px), coords.YpixToLat(py), name)
    End Sub

    Public Sub New(ByVal p As Drawing.Point, ByVal coords As MapCoordinates, ByVal name As String)
        Me.New(p.X, p.Y, coords, name)
    End Sub

    ''' <summary>A copy of src under another name.</summary>
    Public Sub New(ByVal src As MapPoint, ByVal name As String)
        Me.New(src.X, src.Y, name)
    End Sub

    Public Function ToPixPointF(ByVal coords As MapCoordinates) As PointF
        Return New PointF(CSng((X - coords.Left) / coords.XtoLon), CSng((coords.Top - Y) / coords.YtoLat))
    End Function

    ''' <summary>A circle of the radius in miles. bRound is kept for the callers: it is always round.</summary>
    Public Function Buffer(ByVal miles As Double, ByVal bRound As Boolean) As MapPoly
        Return New MapPoly(New MapParts(Geo.BufferPath(New MapPoint() {Me}, miles, False)), Name)
    End Function

    ''' <summary>Same place: X and Y equal (the name does not count).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim p As MapPoint = TryCast(obj, MapPoint)
        Return p IsNot Nothing AndAlso p.X = X AndAlso p.Y = Y
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return X.GetHashCode Xor Y.GetHashCode
    End Function
End Class

''' <summary>A run of points: one part of a shape (a ring or a path).</summary>
Public Class MapPoints
    Public Points() As MapPoint
    Public Name As String
    Public Pen As Pen

    Public Sub Add(ByVal p As MapPoint)
        If Points Is Nothing Then
            Points = New MapPoint() {p}
        Else
            ReDim Preserve Points(Points.Length)
            Points(Points.Length - 1) = p
        End If
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            If Points Is Nothing Then Return 0
            Return Points.Length
        End Get
    End Property

    Public Function ToPixPointF(ByVal coords As MapCoordinates) As PointF()
        Dim r(Count - 1) As PointF
        For i As Integer = 0 To r.Length - 1
            r(i) = Points(i).ToPixPointF(coords)
        Next
        Return r
    End Function

    ''' <summary>The segments from each point to the next, and from the last to the first when bClosed.</summary>
    Public Function ToLineSegments(ByVal bClosed As Boolean) As MapLineSegment()
        Dim r As New List(Of MapLineSegment)
        For i As Integer = 0 To Geo.EdgeCount(Points, bClosed) - 1
            r.Add(New MapLineSegment(Points(i), Points((i + 1) Mod Points.Length), Name))
        Next
        Return r.ToArray
    End Function

    ''' <summary>True when every point of other lies inside this ring.</summary>
    Public Function Contains(ByVal other As MapPoints) As Boolean
        If other.Count = 0 Then Return False
        For Each p As MapPoint In other.Points
            If Not Geo.InRing(Points, p.X, p.Y) Then Return False
        Next
        Return True
    End Function

    ''' <summary>The vertices "X Y" joined by ":".</summary>
    Public Overrides Function ToString() As String
        Dim a(Count - 1) As String
        For i As Integer = 0 To a.Length - 1
            a(i) = Points(i).X.ToString("R", CultureInfo.InvariantCulture) & " " & Points(i).Y.ToString("R", CultureInfo.InvariantCulture)
        Next
        Return String.Join(":", a)
    End Function
End Class

''' <summary>The parts of a shape. A part that lies inside another is a hole.</summary>
Public Class MapParts
    Public Part() As MapPoints

    Public Sub New()
    End Sub

    Public Sub New(ByVal points As MapPoints, Optional ByVal name As String = Nothing)
        If name IsNot Nothing Then points.Name = name
        Add(points)
    End Sub

    Public Sub Add(ByVal points As MapPoints)
        If Part Is Nothing Then
            Part = New MapPoints() {points}
        Else
            ReDim Preserve Part(Part.Length)
            Part(Part.Length - 1) = points
        End If
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            If Part Is Nothing Then Return 0
            Return Part.Length
        End Get
    End Property
End Class
End Namespace
