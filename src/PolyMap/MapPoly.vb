Imports System.Drawing.Drawing2D

Namespace PolyMap
''' <summary>
''' A polygon of one or more rings (parts); a part lying inside another is a hole. Its text is
''' "Name,body" (see Geo.ParseParts). Everything derived is computed from Parts when asked.
''' </summary>
Public Class MapPoly
    Public Name As String
    Public Pen As Pen
    Public HatchBrush As HatchBrush
    Public Parts As New MapParts

    Public Sub New()
    End Sub

    ''' <summary>From shape text "Name,body": the name is all before the first comma.</summary>
    Public Sub New(ByVal text As String)
        Dim i As Integer = text.IndexOf(","c)
        If i < 0 Then i = text.Length
        Name = text.Substring(0, i)
        Parts = Geo.ParseParts(If(i < text.Length, text.Substring(i + 1), ""))
    End Sub

    ''' <summary>From a bare body. The extent text ("Top,Bottom,Left,Right" or "") is not needed: it is computed.</summary>
    Public Sub New(ByVal body As String, ByVal extent As String)
        Name = ""
        Parts = Geo.ParseParts(body)
    End Sub

    Public Sub New(ByVal parts As MapParts, ByVal name As String)
        Me.Parts = parts : Me.Name = name
    End Sub

    ''' <summary>A copy (points copied too).</summary>
    Public Sub New(ByVal src As MapPoly)
        Name = src.Name : Pen = src.Pen : HatchBrush = src.HatchBrush
        For i As Integer = 0 To src.Parts.Count - 1
            Dim p() As MapPoint = If(src.Parts.Part(i).Points, New MapPoint() {})
            Parts.Add(New MapPoints With {.Points = Array.ConvertAll(p, Function(q) New MapPoint(q, q.Name)), .Name = src.Parts.Part(i).Name, .Pen = src.Parts.Part(i).Pen})
        Next
    End Sub

    Public Function Extent(Optional ByVal coords As MapCoordinates = Nothing) As MapRect
        Return Geo.Extent(Parts, coords)
    End Function

    Public Function IsPointIn(ByVal p As MapPoint) As Boolean
        Dim bIn As Boolean = False
        For i As Integer = 0 To Parts.Count - 1
            If Geo.InRing(Parts.Part(i).Points, p.X, p.Y) Then bIn = Not bIn
        Next
        Return bIn
    End Function

    ''' <summary>True when the polygons share any place: edges meet or one holds the other's vertex.</summary>
    Public Function Intersects(ByVal other As MapPoly) As Boolean
        If Not Geo.BoxesMeet(Extent(), other.Extent()) Then Return False
        For i As Integer = 0 To Parts.Count - 1
            For j As Integer = 0 To other.Parts.Count - 1
                If Geo.PathsMeet(Parts.Part(i).Points, True, other.Parts.Part(j).Points, True) Then Return True
            Next
        Next
        For i As Integer = 0 To Parts.Count - 1
            If Parts.Part(i).Count > 0 AndAlso other.IsPointIn(Parts.Part(i).Points(0)) Then Return True
        Next
        For j As Integer = 0 To other.Parts.Count - 1
            If other.Parts.Part(j).Count > 0 AndAlso IsPointIn(other.Parts.Part(j).Points(0)) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The common area, or Nothing when they do not overlap. One of the two must be convex (a
    ''' view rectangle or a grid cell): the other is clipped by it, part by part.
    ''' </summary>
    Public Function Intersection(ByVal other As MapPoly) As MapPoly
        Dim clip As MapPoly = other, subject As MapPoly = Me
        If Not other.IsConvex Then clip = Me : subject = other
        If Not clip.IsConvex Then Return Nothing
        Dim r As New MapPoly(New MapParts, Name)
        r.Pen = Pen
        For i As Integer = 0 To subject.Parts.Count - 1
            Dim p() As MapPoint = Geo.ClipConvex(subject.Parts.Part(i).Points, clip.Parts.Part(0).Points)
            If p.Length >= 3 AndAlso Math.Abs(Geo.RingArea(p)) > AREA_EPSILON Then r.Parts.Add(New MapPoints With {.Points = p})
        Next
        If r.Parts.Count = 0 OrElse r.Area <= AREA_EPSILON Then Return Nothing
        Return r
    End Function

    Private Const AREA_EPSILON As Double = 0.000000000000001

    ''' <summary>One ring whose turns all go the same way.</summary>
    Private Function IsConvex() As Boolean
        If Parts.Count <> 1 Then Return False
        Dim p() As MapPoint = Geo.Dedupe(Parts.Part(0).Points, True)
        If p.Length < 3 Then Return False
        Dim nPos, nNeg As Integer
        For i As Integer = 0 To p.Length - 1
            Dim a As MapPoint = p(i), b As MapPoint = p((i + 1) Mod p.Length), c As MapPoint = p((i + 2) Mod p.Length)
            Dim cross As Double = (b.X - a.X) * (c.Y - b.Y) - (b.Y - a.Y) * (c.X - b.X)
            If cross > 0 Then nPos += 1
            If cross < 0 Then nNeg += 1
        Next
        Return nPos = 0 OrElse nNeg = 0
    End Function

    ''' <summary>+1 for an outer part, -1 for a hole (inside an odd number of larger parts).</summary>
    Private Function PartSign(ByVal i As Integer) As Integer
        Dim s As Integer = 1
        Dim a As Double = Math.Abs(Geo.RingArea(Parts.Part(i).Points))
        For j As Integer = 0 To Parts.Count - 1
            If j <> i AndAlso Math.Abs(Geo.RingArea(Parts.Part(j).Points)) > a AndAlso Parts.Part(j).Contains(Parts.Part(i)) Then s = -s
        Next
        Return s
    End Function

    ''' <summary>Area in square degrees, holes taken out.</summary>
    Public Function Area() As Double
        Dim a As Double = 0
        For i As Integer = 0 To Parts.Count - 1
            a += PartSign(i) * Math.Abs(Geo.RingArea(Parts.Part(i).Points))
        Next
        Return a
    End Function

    Public Function AreaInMiles() As Double
        Dim r As MapRect = Extent()
        Return Area() * Geo.MILES_PER_DEGREE * Geo.MilesPerLonDegree((r.Top + r.Bottom) / 2)
    End Function

    ''' <summary>The centre of area (holes taken out); the mean vertex when there is no area.</summary>
    Public Function Centroid() As MapPoint
        Dim sa, sx, sy, a, cx, cy As Double
        For i As Integer = 0 To Parts.Count - 1
            Geo.RingMoments(Parts.Part(i).Points, a, cx, cy)
            Dim w As Double = PartSign(i) * Math.Abs(a)
            sa += w : sx += w * cx : sy += w * cy
        Next
        If sa <> 0 Then Return New MapPoint(sx / sa, sy / sa, "")
        Dim all As MapPoints = ToMapPoints()
        For Each p As MapPoint In all.Points
            sx += p.X : sy += p.Y
        Next
        Return New MapPoint(sx / all.Count, sy / all.Count, "")
    End Function

    ''' <summary>True when two edges of a part cross or touch (other than neighbours at their shared vertex).</summary>
    Public Function Complex() As Boolean
        For i As Integer = 0 To Parts.Count - 1
            If Geo.SelfCrosses(Parts.Part(i).Points, True) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Drops the vertices within toleranceDegrees of the outline kept.</summary>
    Public Function Simplify(ByVal toleranceDegrees As Double) As MapPoly
        Dim r As New MapPoly(New MapParts, Name)
        r.Pen = Pen : r.HatchBrush = HatchBrush
        For i As Integer = 0 To Parts.Count - 1
            r.Parts.Add(New MapPoints With {.Points = Geo.Simplify(Parts.Part(i).Points, toleranceDegrees, True), .Name = Parts.Part(i).Name, .Pen = Parts.Part(i).Pen})
        Next
        Return r
    End Function

    ''' <summary>Each part grown outward by miles, with round corners. bRound is kept for the callers.</summary>
    Public Function Buffer(ByVal miles As Double, ByVal bRound As Boolean) As MapPoly
        Dim r As New MapPoly(New MapParts, Name)
        For i As Integer = 0 To Parts.Count - 1
            r.Parts.Add(Geo.BufferPath(Parts.Part(i).Points, miles, True))
        Next
        Return r
    End Function

    Public Function ToMapPoints() As MapPoints
        Return Geo.AllPoints(Parts, Name)
    End Function

    Public Overrides Function ToString() As String
        Return Geo.ShapeText(Name, Parts)
    End Function
End Class
End Namespace
