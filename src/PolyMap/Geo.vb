Imports System.Collections.Generic
Imports System.Globalization

Namespace PolyMap
''' <summary>
''' Plane geometry on longitude (X) and latitude (Y) in degrees, shared by the map types. Miles:
''' 69.05 a degree of latitude, times cos(latitude) for longitude. Rings are open (no repeated
''' first point).
''' </summary>
Friend NotInheritable Class Geo
    ''' <summary>
    ''' Miles in a degree of latitude, used unscaled for Y; X distances use it times the cosine of
    ''' latitude, so at latitude 60 a degree of longitude is 69.05 * 0.5 = 34.525 miles.
    ''' </summary>
    Public Const MILES_PER_DEGREE As Double = 69.05
    ''' <summary>
    ''' Tolerance on the cross product of two unit edge directions in BufferPath, below which a
    ''' corner counts as straight or as a full reversal.
    ''' </summary>
    Private Const TINY As Double = 0.000000000001

    Public Shared Function MilesPerLonDegree(ByVal lat As Double) As Double
        Return MILES_PER_DEGREE * Math.Cos(lat * Math.PI / 180)
    End Function

    Public Shared Function Miles(ByVal a As MapPoint, ByVal b As MapPoint) As Double
        ' Flat approximation: the longitude scale is taken at the mean latitude of the two points,
        ' so (0, 0) to (1, 0) gives 69.05 miles.
        Dim dx As Double = (b.X - a.X) * MilesPerLonDegree((a.Y + b.Y) / 2)
        Dim dy As Double = (b.Y - a.Y) * MILES_PER_DEGREE
        Return Math.Sqrt(dx * dx + dy * dy)
    End Function

    ''' <summary>Distance in miles from p to the segment a-b.</summary>
    Public Shared Function SegMiles(ByVal p As MapPoint, ByVal a As MapPoint, ByVal b As MapPoint) As Double
        ' Both X offsets use the cosine at p's latitude, and a is moved to the origin, so SegDist
        ' works in plain miles.
        Dim k As Double = MilesPerLonDegree(p.Y)
        Return SegDist((p.X - a.X) * k, (p.Y - a.Y) * MILES_PER_DEGREE, (b.X - a.X) * k, (b.Y - a.Y) * MILES_PER_DEGREE)
    End Function

    ''' <summary>Distance from (px, py) to the segment from the origin to (bx, by).</summary>
    Private Shared Function SegDist(ByVal px As Double, ByVal py As Double, ByVal bx As Double, ByVal by As Double) As Double
        ' t is p's projection onto the segment as a fraction of its length, clamped to 0..1 so the
        ' nearest point stays between the ends. A zero-length segment keeps t = 0 and measures to
        ' the origin. For p = (2, 1) and b = (4, 0), t = 8 / 16 = 0.5, the nearest point is (2, 0)
        ' and the distance is 1.
        Dim len2 As Double = bx * bx + by * by
        Dim t As Double = 0
        If len2 > 0 Then t = Math.Max(0, Math.Min(1, (px * bx + py * by) / len2))
        Return Math.Sqrt((px - t * bx) ^ 2 + (py - t * by) ^ 2)
    End Function

    ''' <summary>Signed area in square degrees, positive when the ring runs anticlockwise.</summary>
    Public Shared Function RingArea(ByVal p() As MapPoint) As Double
        Dim a, cx, cy As Double
        ' Only the area is wanted here; the centroid outputs are discarded.
        RingMoments(p, a, cx, cy)
        Return a
    End Function

    ''' <summary>Signed area and centroid of a ring (taken relative to its first point, for precision).</summary>
    Public Shared Sub RingMoments(ByVal p() As MapPoint, ByRef a As Double, ByRef cx As Double, ByRef cy As Double)
        a = 0 : cx = 0 : cy = 0
        ' Fewer than three points gives area 0 and centroid (0, 0).
        If p Is Nothing OrElse p.Length < 3 Then Return
        Dim x0 As Double = p(0).X, y0 As Double = p(0).Y
        ' Fans triangles from p(0); c is twice the signed area of triangle p(0), p(i), p(i+1). For
        ' the square (0,0) (1,0) (1,1) (0,1), c is 1 then 1, so a = 2, and cx sums (1+1)*1 +
        ' (1+0)*1 = 3.
        For i As Integer = 1 To p.Length - 2
            Dim x1 As Double = p(i).X - x0, y1 As Double = p(i).Y - y0
            Dim x2 As Double = p(i + 1).X - x0, y2 As Double = p(i + 1).Y - y0
            Dim c As Double = x1 * y2 - x2 * y1
            a += c : cx += (x1 + x2) * c : cy += (y1 + y2) * c
        Next
        ' a still holds twice the area here, which the division by 3a needs: the square gives cx =
        ' 3 / 6 = 0.5. A zero area leaves the centroid at (0, 0). Halving comes after.
        If a <> 0 Then cx = x0 + cx / (3 * a) : cy = y0 + cy / (3 * a)
        a /= 2
    End Sub

    ''' <summary>Even-odd test: True when (x, y) lies inside the ring.</summary>
    Public Shared Function InRing(ByVal p() As MapPoint, ByVal x As Double, ByVal y As Double) As Boolean
        Dim bIn As Boolean = False
        If p Is Nothing OrElse p.Length = 0 Then Return False
        ' j trails i, so the edge from the last point back to the first is tested too.
        Dim j As Integer = p.Length - 1
        For i As Integer = 0 To p.Length - 1
            ' Only edges with exactly one end strictly above y are counted. This also keeps
            ' horizontal edges out of the division. The flag flips when such an edge crosses y to
            ' the right of x.
            If (p(i).Y > y) <> (p(j).Y > y) AndAlso x < (p(j).X - p(i).X) * (y - p(i).Y) / (p(j).Y - p(i).Y) + p(i).X Then bIn = Not bIn
            j = i
        Next
        Return bIn
    End Function

    Private Shared Function Orient(ByVal a As MapPoint, ByVal b As MapPoint, ByVal c As MapPoint) As Double
        ' Twice the signed area of triangle a, b, c: positive when c lies left of a-to-b, zero
        ' when collinear.
        Return (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
    End Function

    Private Shared Function InBox(ByVal a As MapPoint, ByVal b As MapPoint, ByVal p As MapPoint) As Boolean
        Return p.X >= Math.Min(a.X, b.X) AndAlso p.X <= Math.Max(a.X, b.X) AndAlso p.Y >= Math.Min(a.Y, b.Y) AndAlso p.Y <= Math.Max(a.Y, b.Y)
    End Function

    ''' <summary>The point where segments a-b and c-d meet (touching counts), or Nothing.</summary>
    Public Shared Function Crossing(ByVal a As MapPoint, ByVal b As MapPoint, ByVal c As MapPoint, ByVal d As MapPoint) As MapPoint
        ' d1 and d2 give the sides of a and b relative to line c-d; d3 and d4 give the sides of c
        ' and d relative to a-b. For a = (0,0), b = (2,0), c = (1,-1), d = (1,1): d1 = 2 and d2 =
        ' -2, so t = 2 / 4 = 0.5 and the crossing is (1, 0).
        Dim d1 As Double = Orient(c, d, a), d2 As Double = Orient(c, d, b)
        Dim d3 As Double = Orient(a, b, c), d4 As Double = Orient(a, b, d)
        If ((d1 > 0 AndAlso d2 < 0) OrElse (d1 < 0 AndAlso d2 > 0)) AndAlso ((d3 > 0 AndAlso d4 < 0) OrElse (d3 < 0 AndAlso d4 > 0)) Then
            Dim t As Double = d1 / (d1 - d2)
            Return New MapPoint(a.X + t * (b.X - a.X), a.Y + t * (b.Y - a.Y), "")
        End If
        ' Touching cases use exact zero tests: an endpoint lying on the other segment is returned.
        ' For overlapping collinear segments, only one such endpoint is returned.
        If d1 = 0 AndAlso InBox(c, d, a) Then Return New MapPoint(a, "")
        If d2 = 0 AndAlso InBox(c, d, b) Then Return New MapPoint(b, "")
        If d3 = 0 AndAlso InBox(a, b, c) Then Return New MapPoint(c, "")
        If d4 = 0 AndAlso InBox(a, b, d) Then Return New MapPoint(d, "")
        Return Nothing
    End Function

    ''' <summary>True when an edge of path p meets an edge of path q (a ring closes back to its start).</summary>
    Public Shared Function PathsMeet(ByVal p() As MapPoint, ByVal bRingP As Boolean, ByVal q() As MapPoint, ByVal bRingQ As Boolean) As Boolean
        ' Every edge of p is tested against every edge of q, stopping at the first meeting; the
        ' Mod supplies a ring's closing edge.
        Dim np As Integer = EdgeCount(p, bRingP), nq As Integer = EdgeCount(q, bRingQ)
        For i As Integer = 0 To np - 1
            Dim a As MapPoint = p(i), b As MapPoint = p((i + 1) Mod p.Length)
            For j As Integer = 0 To nq - 1
                If Crossing(a, b, q(j), q((j + 1) Mod q.Length)) IsNot Nothing Then Return True
            Next
        Next
        Return False
    End Function

    Public Shared Function EdgeCount(ByVal p() As MapPoint, ByVal bRing As Boolean) As Integer
        ' Fewer than two points means no edges, so callers' loops run zero times.
        If p Is Nothing OrElse p.Length < 2 Then Return 0
        Return If(bRing, p.Length, p.Length - 1)
    End Function

    ''' <summary>True when two edges that are not neighbours meet (repeated points ignored).</summary>
    Public Shared Function SelfCrosses(ByVal pts() As MapPoint, ByVal bRing As Boolean) As Boolean
        ' Repeats are removed first, so a zero-length edge cannot register as meeting its
        ' neighbours.
        Dim p() As MapPoint = Dedupe(pts, bRing)
        Dim n As Integer = EdgeCount(p, bRing)
        For i As Integer = 0 To n - 1
            ' Starting at i + 2 skips the neighbour sharing vertex i + 1. In a ring, the first and
            ' last edges share p(0), so that pair is skipped as well.
            For j As Integer = i + 2 To n - 1
                If bRing AndAlso i = 0 AndAlso j = n - 1 Then Continue For
                If Crossing(p(i), p(i + 1), p(j), p((j + 1) Mod p.Length)) IsNot Nothing Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>The points without repeats in a row (and, for a ring, without a closing repeat).</summary>
    Public Shared Function Dedupe(ByVal p() As MapPoint, ByVal bRing As Boolean) As MapPoint()
        Dim r As New List(Of MapPoint)
        If p Is Nothing Then Return r.ToArray
        For Each pt As MapPoint In p
            ' Only repeats in a row are dropped; a point that recurs later stays.
            If r.Count = 0 OrElse Not pt.Equals(r(r.Count - 1)) Then r.Add(pt)
        Next
        ' After the run-length pass, a ring's last point equal to its first is removed, leaving
        ' the ring open.
        If bRing AndAlso r.Count > 1 AndAlso r(0).Equals(r(r.Count - 1)) Then r.RemoveAt(r.Count - 1)
        Return r.ToArray
    End Function

    ''' <summary>Douglas-Peucker: drops the points within tol degrees of the line kept.</summary>
    Public Shared Function Simplify(ByVal p() As MapPoint, ByVal tol As Double, ByVal bRing As Boolean) As MapPoint()
        ' Fewer than three points returns the same array, not a copy.
        If p Is Nothing OrElse p.Length < 3 Then Return p
        Dim q As New List(Of MapPoint)(p)
        ' A ring is temporarily closed with its first point so the last edge takes part; the copy
        ' is left out of the output.
        If bRing Then q.Add(p(0))
        Dim keep(q.Count - 1) As Boolean
        keep(0) = True : keep(q.Count - 1) = True
        Dim stack As New Stack(Of Integer())
        stack.Push(New Integer() {0, q.Count - 1})
        While stack.Count > 0
            Dim s() As Integer = stack.Pop()
            ' Starting dMax at tol keeps only points strictly farther than tol. Distances are in
            ' raw degrees, with no cosine scaling.
            Dim iMax As Integer = -1, dMax As Double = tol
            For i As Integer = s(0) + 1 To s(1) - 1
                Dim d As Double = SegDist(q(i).X - q(s(0)).X, q(i).Y - q(s(0)).Y, q(s(1)).X - q(s(0)).X, q(s(1)).Y - q(s(0)).Y)
                If d > dMax Then dMax = d : iMax = i
            Next
            ' iMax > 0 serves as the found test, since candidates start at s(0) + 1, which is at
            ' least 1.
            If iMax > 0 Then
                keep(iMax) = True
                ' Each split pushes both halves. Only keep flags are set, so the order in which
                ' ranges are popped does not change the result.
                stack.Push(New Integer() {s(0), iMax}) : stack.Push(New Integer() {iMax, s(1)})
            End If
        End While
        Dim r As New List(Of MapPoint)
        For i As Integer = 0 To If(bRing, q.Count - 2, q.Count - 1)
            If keep(i) Then r.Add(New MapPoint(q(i), q(i).Name))
        Next
        ' A ring that would shrink below three points is returned unchanged.
        If bRing AndAlso r.Count < 3 Then Return p
        Return r.ToArray
    End Function

    ''' <summary>Sutherland-Hodgman: the part of ring p inside the convex ring clip.</summary>
    Public Shared Function ClipConvex(ByVal p() As MapPoint, ByVal clip() As MapPoint) As MapPoint()
        ' Multiplying by the clip ring's orientation makes the inside side non-negative for either
        ' winding; the clip ring must be convex.
        Dim s As Double = Math.Sign(RingArea(clip))
        Dim pts As New List(Of MapPoint)(Dedupe(p, True))
        For i As Integer = 0 To clip.Length - 1
            ' Once everything is clipped away, the remaining clip edges are skipped and an empty
            ' array results.
            If pts.Count = 0 Then Exit For
            Dim c1 As MapPoint = clip(i), c2 As MapPoint = clip((i + 1) Mod clip.Length)
            Dim src As List(Of MapPoint) = pts
            pts = New List(Of MapPoint)
            ' prev starts at the last point, so the subject's closing edge is clipped too.
            Dim prev As MapPoint = src(src.Count - 1)
            Dim dPrev As Double = s * Orient(c1, c2, prev)
            For Each cur As MapPoint In src
                Dim dCur As Double = s * Orient(c1, c2, cur)
                If (dCur >= 0) <> (dPrev >= 0) Then
                    ' t is the fraction from prev to cur where the edge meets the clip line; with
                    ' dPrev = 2 and dCur = -1, t = 2 / 3.
                    Dim t As Double = dPrev / (dPrev - dCur)
                    pts.Add(New MapPoint(prev.X + t * (cur.X - prev.X), prev.Y + t * (cur.Y - prev.Y), ""))
                End If
                ' Points exactly on a clip line (value 0) count as inside.
                If dCur >= 0 Then pts.Add(cur)
                prev = cur : dPrev = dCur
            Next
        Next
        Return Dedupe(pts.ToArray, True)
    End Function

    ''' <summary>
    ''' The outline r miles round a path: a ring (bRing) grown outward, or an open path with round
    ''' ends (one point gives a circle). Outer corners are round; inner corners meet where the
    ''' offset edges cross. An open path is walked there and back so one offset gives both sides.
    ''' </summary>
    Public Shared Function BufferPath(ByVal p() As MapPoint, ByVal r As Double, ByVal bRing As Boolean) As MapPoints
        ' Points are projected to a flat plane in miles, with the origin at the first point and
        ' longitude scaled at that point's latitude throughout.
        Dim lon0 As Double = p(0).X, lat0 As Double = p(0).Y
        Dim kx As Double = MilesPerLonDegree(lat0), ky As Double = MILES_PER_DEGREE
        Dim q() As MapPoint = Dedupe(p, bRing)
        Dim xs As New List(Of Double), ys As New List(Of Double)
        For Each pt As MapPoint In q
            xs.Add((pt.X - lon0) * kx) : ys.Add((pt.Y - lat0) * ky)
        Next
        If bRing Then
            ' A clockwise ring is reversed so the right-hand normals point outward.
            If RingArea(q) < 0 Then xs.Reverse() : ys.Reverse()
        Else
            ' The open path A, B, C, D becomes A, B, C, D, C, B. Walked cyclically, D and A become
            ' full reversals, which get half-circle caps.
            For i As Integer = xs.Count - 2 To 1 Step -1
                xs.Add(xs(i)) : ys.Add(ys(i))
            Next
        End If
        Dim ox As New List(Of Double), oy As New List(Of Double)
        Dim n As Integer = xs.Count
        If n = 1 Then
            ' A lone point becomes 36 points at 10-degree steps.
            For k As Integer = 0 To 35
                ox.Add(xs(0) + r * Math.Cos(k * Math.PI / 18)) : oy.Add(ys(0) + r * Math.Sin(k * Math.PI / 18))
            Next
        Else
            For i As Integer = 0 To n - 1
                Dim h As Integer = (i + n - 1) Mod n, j As Integer = (i + 1) Mod n
                Dim l1 As Double = Math.Sqrt((xs(i) - xs(h)) ^ 2 + (ys(i) - ys(h)) ^ 2)
                Dim l2 As Double = Math.Sqrt((xs(j) - xs(i)) ^ 2 + (ys(j) - ys(i)) ^ 2)
                Dim d1x As Double = (xs(i) - xs(h)) / l1, d1y As Double = (ys(i) - ys(h)) / l1
                Dim d2x As Double = (xs(j) - xs(i)) / l2, d2y As Double = (ys(j) - ys(i)) / l2
                Dim cross As Double = d1x * d2y - d1y * d2x, dot As Double = d1x * d2x + d1y * d2y
                ' right-hand normals of the edges in and out
                Dim n1x As Double = d1y, n1y As Double = -d1x, n2x As Double = d2y, n2y As Double = -d2x
                If cross > TINY OrElse (cross >= -TINY AndAlso dot < 0) Then
                    ' A left turn takes its true angle; a reversal takes pi. The arc sweeps from
                    ' the incoming normal by the turn in steps of at most 10 degrees, so 90
                    ' degrees gives 9 steps and 10 points.
                    Dim turn As Double = If(cross > TINY, Math.Atan2(cross, dot), Math.PI)
                    Dim a1 As Double = Math.Atan2(n1y, n1x)
                    Dim steps As Integer = CInt(Math.Ceiling(turn / (Math.PI / 18)))
                    For k As Integer = 0 To steps
                        ox.Add(xs(i) + r * Math.Cos(a1 + turn * k / steps)) : oy.Add(ys(i) + r * Math.Sin(a1 + turn * k / steps))
                    Next
                ElseIf cross < -TINY Then
                    ' The meeting point of the two offset edges lies at r * (n1 + n2) / (1 + n1 .
                    ' n2). A 90-degree right turn gives divisor 1, placing it r * sqrt(2) from the
                    ' vertex. The 0.05 floor limits how far a near-reversal can push it.
                    Dim c As Double = Math.Max(1 + n1x * n2x + n1y * n2y, 0.05)
                    ox.Add(xs(i) + r * (n1x + n2x) / c) : oy.Add(ys(i) + r * (n1y + n2y) / c)
                Else
                    ' A straight-through vertex gets one point offset along its normal.
                    ox.Add(xs(i) + r * n1x) : oy.Add(ys(i) + r * n1y)
                End If
            Next
        End If
        Dim res As New MapPoints
        Dim a(ox.Count - 1) As MapPoint
        For i As Integer = 0 To ox.Count - 1
            ' Undoes the projection with the same origin and scales.
            a(i) = New MapPoint(lon0 + ox(i) / kx, lat0 + oy(i) / ky, "")
        Next
        res.Points = Dedupe(a, True)
        Return res
    End Function

    ''' <summary>Extent of the parts in degrees, or in pixels of the view when coords is given.</summary>
    Public Shared Function Extent(ByVal parts As MapParts, ByVal coords As MapCoordinates) As MapRect
        ' Top keeps the largest latitude and Bottom the smallest. The first point found seeds all
        ' four edges; with no points the rectangle stays as newly constructed.
        Dim r As New MapRect
        Dim bFirst As Boolean = True
        For i As Integer = 0 To parts.Count - 1
            If parts.Part(i).Points Is Nothing Then Continue For
            For Each pt As MapPoint In parts.Part(i).Points
                If bFirst Then
                    r.Left = pt.X : r.Right = pt.X : r.Top = pt.Y : r.Bottom = pt.Y : bFirst = False
                Else
                    r.Left = Math.Min(r.Left, pt.X) : r.Right = Math.Max(r.Right, pt.X)
                    r.Top = Math.Max(r.Top, pt.Y) : r.Bottom = Math.Min(r.Bottom, pt.Y)
                End If
            Next
        Next
        If coords Is Nothing Then Return r
        ' Pixel rows grow downward from coords.Top: with Top 40, YtoLat 0.01 and r.Top 39.5, the
        ' row is 50.
        Return New MapRect((coords.Top - r.Top) / coords.YtoLat, (coords.Top - r.Bottom) / coords.YtoLat,
                           (r.Left - coords.Left) / coords.XtoLon, (r.Right - coords.Left) / coords.XtoLon, Nothing)
    End Function

    Public Shared Function BoxesMeet(ByVal a As MapRect, ByVal b As MapRect) As Boolean
        ' Boxes that only touch along an edge count as meeting.
        Return Not (a.Left > b.Right OrElse a.Right < b.Left OrElse a.Top < b.Bottom OrElse a.Bottom > b.Top)
    End Function

    ''' <summary>Parts from a shape body: parts joined by "|", vertices by ",", a vertex "X Y".</summary>
    Public Shared Function ParseParts(ByVal body As String) As MapParts
        Dim parts As New MapParts
        parts.Part = New MapPoints() {}
        If String.IsNullOrEmpty(body) Then Return parts
        ' "1 2,3 4|5 6" gives two parts. A vertex with fewer than two numbers is skipped, and a
        ' part left empty is dropped. Numbers use invariant culture, and non-numeric text throws.
        For Each szPart As String In body.Split("|"c)
            Dim pts As New List(Of MapPoint)
            For Each szVertex As String In szPart.Split(","c)
                Dim xy() As String = szVertex.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If xy.Length >= 2 Then pts.Add(New MapPoint(Double.Parse(xy(0), CultureInfo.InvariantCulture), Double.Parse(xy(1), CultureInfo.InvariantCulture), ""))
            Next
            If pts.Count > 0 Then parts.Add(New MapPoints With {.Points = pts.ToArray})
        Next
        Return parts
    End Function

    ''' <summary>A shape's text: the name, a comma, then the body.</summary>
    Public Shared Function ShapeText(ByVal szName As String, ByVal parts As MapParts) As String
        Dim a(parts.Count - 1) As String
        For i As Integer = 0 To parts.Count - 1
            ' Colons in each part's text become commas, so the body matches the form ParseParts
            ' reads.
            a(i) = parts.Part(i).ToString.Replace(":", ",")
        Next
        Return szName & "," & String.Join("|", a)
    End Function

    ''' <summary>All vertices of all parts, in order.</summary>
    Public Shared Function AllPoints(ByVal parts As MapParts, ByVal szName As String) As MapPoints
        Dim r As New List(Of MapPoint)
        For i As Integer = 0 To parts.Count - 1
            ' Parts whose Points is Nothing are skipped rather than failing.
            If parts.Part(i).Points IsNot Nothing Then r.AddRange(parts.Part(i).Points)
        Next
        Return New MapPoints With {.Points = r.ToArray, .Name = szName}
    End Function
End Class
End Namespace
