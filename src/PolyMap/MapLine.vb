Imports System.Collections.Generic

Namespace PolyMap
''' <summary>A line of one or more paths (parts), such as a road. Its text is "Name,body" as a polygon's.</summary>
Public Class MapLine
    Public Name As String
    Public Pen As Pen
    Public Parts As New MapParts

    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String)
        Dim p As New MapPoly(text)
        Name = p.Name : Parts = p.Parts
    End Sub

    Public Sub New(ByVal parts As MapParts, ByVal name As String)
        Me.Parts = parts : Me.Name = name
    End Sub

    Public Sub New(ByVal a As MapPoint, ByVal b As MapPoint)
        Parts.Add(New MapPoints With {.Points = New MapPoint() {a, b}})
        Name = ""
    End Sub

    Public Function Extent(Optional ByVal coords As MapCoordinates = Nothing) As MapRect
        Return Geo.Extent(Parts, coords)
    End Function

    Public Function ToMapPoints() As MapPoints
        Return Geo.AllPoints(Parts, Name)
    End Function

    Public Function Simplify(ByVal toleranceDegrees As Double) As MapLine
        Dim r As New MapLine(New MapParts, Name)
        r.Pen = Pen
        For i As Integer = 0 To Parts.Count - 1
            r.Parts.Add(New MapPoints With {.Points = Geo.Simplify(Parts.Part(i).Points, toleranceDegrees, False), .Name = Parts.Part(i).Name})
        Next
        Return r
    End Function

    ''' <summary>The corridor of the width miles each side, round at the ends and outer corners. bRound is kept for the callers.</summary>
    Public Function Buffer(ByVal miles As Double, ByVal bRound As Boolean) As MapPoly
        Dim r As New MapPoly(New MapParts, Name)
        For i As Integer = 0 To Parts.Count - 1
            r.Parts.Add(Geo.BufferPath(Parts.Part(i).Points, miles, False))
        Next
        Return r
    End Function

    ''' <summary>True when two segments of a path cross or touch (other than neighbours at their shared vertex).</summary>
    Public Function Complex() As Boolean
        For i As Integer = 0 To Parts.Count - 1
            If Geo.SelfCrosses(Parts.Part(i).Points, False) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Miles from p to the nearest point of the line.</summary>
    Public Function DistanceToInMiles(ByVal p As MapPoint) As Double
        Dim d As Double = Double.MaxValue
        For Each s As MapLineSegment In AllSegments()
            d = Math.Min(d, Geo.SegMiles(p, s.Point1, s.Point2))
        Next
        Return d
    End Function

    Public Function Intersects(ByVal poly As MapPoly) As Boolean
        If Not Geo.BoxesMeet(Extent(), poly.Extent()) Then Return False
        For i As Integer = 0 To Parts.Count - 1
            If Parts.Part(i).Count = 0 Then Continue For
            If poly.IsPointIn(Parts.Part(i).Points(0)) Then Return True
            For j As Integer = 0 To poly.Parts.Count - 1
                If Geo.PathsMeet(Parts.Part(i).Points, False, poly.Parts.Part(j).Points, True) Then Return True
            Next
        Next
        Return False
    End Function

    Public Function LengthInMiles() As Double
        Dim d As Double = 0
        For Each s As MapLineSegment In AllSegments()
            d += s.LengthInMiles
        Next
        Return d
    End Function

    ''' <summary>For each part, the point halfway along it.</summary>
    Public Function Centers() As MapPoints
        Dim r As New MapPoints With {.Name = Name}
        For i As Integer = 0 To Parts.Count - 1
            If Parts.Part(i).Count = 0 Then Continue For
            Dim segs() As MapLineSegment = Parts.Part(i).ToLineSegments(False)
            Dim half As Double = 0
            For Each s As MapLineSegment In segs
                half += s.LengthInMiles / 2
            Next
            Dim c As MapPoint = Parts.Part(i).Points(0)
            For Each s As MapLineSegment In segs
                Dim d As Double = s.LengthInMiles
                If d >= half AndAlso d > 0 Then
                    c = New MapPoint(s.Point1.X + (s.Point2.X - s.Point1.X) * half / d, s.Point1.Y + (s.Point2.Y - s.Point1.Y) * half / d, Name)
                    Exit For
                End If
                half -= d
            Next
            r.Add(New MapPoint(c, Name))
        Next
        Return r
    End Function

    ''' <summary>The points where this line crosses other; Points is Nothing when they do not cross.</summary>
    Public Function IntersectsAt(ByVal other As MapLine) As MapPoints
        Dim r As New MapPoints
        Dim mine() As MapLineSegment = AllSegments(), theirs() As MapLineSegment = other.AllSegments()
        For Each a As MapLineSegment In mine
            For Each b As MapLineSegment In theirs
                Dim p As MapPoint = Geo.Crossing(a.Point1, a.Point2, b.Point1, b.Point2)
                If p IsNot Nothing AndAlso (r.Points Is Nothing OrElse Array.IndexOf(r.Points, p) < 0) Then r.Add(p)
            Next
        Next
        Return r
    End Function

    Private Function AllSegments() As MapLineSegment()
        Dim r As New List(Of MapLineSegment)
        For i As Integer = 0 To Parts.Count - 1
            r.AddRange(Parts.Part(i).ToLineSegments(False))
        Next
        Return r.ToArray
    End Function
End Class

''' <summary>A straight piece from Point1 to Point2.</summary>
Public Class MapLineSegment
    Public Point1 As MapPoint
    Public Point2 As MapPoint
    Public Name As String

    ''' <summary>From two pixels of the view.</summary>
    Public Sub New(ByVal a As Drawing.Point, ByVal b As Drawing.Point, ByVal coords As MapCoordinates, ByVal name As String)
        Me.New(New MapPoint(a, coords, ""), New MapPoint(b, coords, ""), name)
    End Sub

    Public Sub New(ByVal a As MapPoint, ByVal b As MapPoint, ByVal name As String)
        Point1 = a : Point2 = b : Me.Name = name
    End Sub

    Public ReadOnly Property MidPoint() As MapPoint
        Get
            Return New MapPoint((Point1.X + Point2.X) / 2, (Point1.Y + Point2.Y) / 2, Name)
        End Get
    End Property

    Public Function LengthInMiles() As Double
        Return Geo.Miles(Point1, Point2)
    End Function

    ''' <summary>The corridor of the width miles each side, with round ends. bRound is kept for the callers.</summary>
    Public Function Buffer(ByVal miles As Double, ByVal bRound As Boolean) As MapPoly
        Return New MapPoly(New MapParts(Geo.BufferPath(New MapPoint() {Point1, Point2}, miles, False)), Name)
    End Function
End Class
End Namespace
