Imports MemberPolyMaint.PolyMap

Public Class PolyMapTests
    ' A square of one degree with a square hole of half a degree in its middle.
    Private Const HOLED As String = "Lake,0 0,1 0,1 1,0 1|0.25 0.25,0.75 0.25,0.75 0.75,0.25 0.75"

    ''' <summary>
    ''' Takes flat x,y pairs and builds a one-part, unnamed polygon. An odd count would read past
    ''' the array at xy(i + 1).
    ''' </summary>
    Private Shared Function Ring(ParamArray xy() As Double) As MapPoly
        Dim pts As New MapPoints
        For i As Integer = 0 To xy.Length - 1 Step 2
            pts.Add(New MapPoint(xy(i), xy(i + 1), ""))
        Next
        Return New MapPoly(New MapParts(pts, ""), "")
    End Function

    <Fact>
    Public Sub ShapeTextIsReadAndWrittenBack()
        ' Shape text is a name, then comma-separated "x y" vertices, with "|" starting a new part.
        ' So this line has two parts of two vertices each.
        Dim text As String = "12:Main St,-83.5 40.25,-83.25 40.125|-83 40,-82.75 40.5"
        Dim line As New MapLine(text)
        Assert.Equal("12:Main St", line.Name)
        Assert.Equal(2, line.Parts.Count)
        Assert.Equal(-83.25, line.Parts.Part(0).Points(1).X)
        Dim poly As New MapPoly(HOLED)
        Assert.Equal(HOLED, poly.ToString)
        ' A single part's ToString joins its vertices with ":" rather than ",".
        Assert.Equal("0.25 0.25:0.75 0.25:0.75 0.75:0.25 0.75", poly.Parts.Part(1).ToString)
        ' Turning the colons back into commas and giving an empty name yields text that starts
        ' with a comma, where the name would be.
        Dim bare As New MapPoly(poly.Parts.Part(0).ToString.Replace(":", ","), "")
        Assert.Equal(",0 0,1 0,1 1,0 1", bare.ToString)
    End Sub

    <Fact>
    Public Sub ExtentAndPixelsFollowTheView()
        ' XtoLon and YtoLat are degrees per pixel. Pixel (100, 50) maps to Left + 100 * 0.0001 =
        ' -82.99 and Top - 50 * 0.0001 = 40.005, so y grows downward.
        Dim view As New MapCoordinates With {.Top = 40.01, .Bottom = 40, .Left = -83, .Right = -82.98, .XtoLon = 0.0001, .YtoLat = 0.0001}
        Dim p As New MapPoint(100, 50, view)
        Assert.Equal(-82.99, p.X, 9)
        Assert.Equal(40.005, p.Y, 9)
        Dim pf As System.Drawing.PointF = p.ToPixPointF(view)
        Assert.Equal(100.0F, pf.X, 3)
        Assert.Equal(50.0F, pf.Y, 3)
        Dim box As MapPoly = Ring(-82.999, 40.009, -82.99, 40.009, -82.99, 40.004)
        Dim deg As MapRect = box.Extent()
        Assert.Equal(40.009, deg.Top) : Assert.Equal(40.004, deg.Bottom)
        ' In pixels: top = (40.01 - 40.009) / 0.0001 = 10, bottom = (40.01 - 40.004) / 0.0001 =
        ' 60, left = (-82.999 + 83) / 0.0001 = 10, and width = 0.009 / 0.0001 = 90.
        Dim pix As MapRect = box.Extent(view)
        Assert.Equal(10, pix.Top, 6) : Assert.Equal(60, pix.Bottom, 6)
        Assert.Equal(10, pix.Left, 6) : Assert.Equal(90, pix.Width, 6)
        Assert.Equal(40.005, view.ToPolygon.Centroid.Y, 9)
    End Sub

    <Fact>
    Public Sub AreaAndPointInPolygonTakeOutTheHole()
        Dim poly As New MapPoly(HOLED)
        ' The hole's area is taken out: 1 - 0.5 * 0.5 = 0.75. A point inside the hole counts as
        ' outside the polygon.
        Assert.Equal(0.75, poly.Area, 9)
        Assert.True(poly.IsPointIn(New MapPoint(0.1, 0.1, "")))
        Assert.False(poly.IsPointIn(New MapPoint(0.5, 0.5, "")))
        Assert.False(poly.IsPointIn(New MapPoint(1.5, 0.5, "")))
        Dim c As MapPoint = poly.Centroid
        ' The hole is centred in the square, so removing it leaves the centroid at (0.5, 0.5).
        Assert.Equal(0.5, c.X, 9) : Assert.Equal(0.5, c.Y, 9)
        ' a degree square at latitude 60: 69.05 x 34.525 miles
        Assert.Equal(69.05 * 34.525, Ring(0, 59.5, 1, 59.5, 1, 60.5, 0, 60.5).AreaInMiles, 0)
    End Sub

    <Fact>
    Public Sub IntersectionWithAGridCell()
        Dim grid As New MapGrid
        ' Get_Grid turns a longitude and latitude into a cell number, and Get_Grid_Polygon gives
        ' that cell's outline.
        Dim cell As MapPoly = grid.Get_Grid_Polygon(grid.Get_Grid(-82.999, 40.001))
        Dim r As MapRect = cell.Extent()
        ' a box over the cell's west half and beyond
        Dim tri As MapPoly = Ring(r.Left - 0.01, r.Bottom - 0.01, (r.Left + r.Right) / 2, r.Bottom - 0.01, (r.Left + r.Right) / 2, r.Top + 0.01, r.Left - 0.01, r.Top + 0.01)
        Dim piece As MapPoly = tri.Intersection(cell)
        ' The box spans exactly the cell's west half and overhangs elsewhere, so the clipped piece
        ' has half the cell's area.
        Assert.Equal(cell.Area / 2, piece.Area, 12)
        Assert.True(tri.Intersects(cell))
        Dim farAway As MapPoly = Ring(-80, 40, -79.9, 40, -79.9, 40.1)
        ' With no overlap, Intersection returns Nothing rather than an empty polygon.
        Assert.Null(farAway.Intersection(cell))
        Assert.False(farAway.Intersects(cell))
        Assert.True(New MapLine("road,-83.01 40.002,-82.9 40.002").Intersects(cell))
    End Sub

    <Fact>
    Public Sub ComplexFindsCrossingEdges()
        ' Visiting the corners as 0 0, 1 1, 1 0, 0 1 makes a bow-tie whose edges cross. The same
        ' corners in ring order form a plain square.
        Assert.True(Ring(0, 0, 1, 1, 1, 0, 0, 1).Complex)
        Assert.False(Ring(0, 0, 1, 0, 1, 1, 0, 1).Complex)
        ' Segments 0 0–1 1 and 1 0–0 1 cross at (0.5, 0.5). Dropping the last vertex removes that
        ' crossing.
        Assert.True(New MapLine("z,0 0,1 1,1 0,0 1").Complex)
        Assert.False(New MapLine("z,0 0,1 1,1 0").Complex)
    End Sub

    <Fact>
    Public Sub GetGridsNamesTheCellsAPolygonCovers()
        Dim grid As New MapGrid
        Dim n As Integer = grid.Get_Grid(-82.999, 40.001)
        Dim r As MapRect = grid.Get_Grid_Polygon(n).Extent()
        ' a small diamond round the cell's north-east corner touches four cells
        Dim d As Double = 0.001
        ' The diamond reaches d past the cell's north-east corner on every side.
        Dim cells() As MapPoly = grid.Get_Grids(Ring(r.Right - d, r.Top, r.Right, r.Top - d, r.Right + d, r.Top, r.Right, r.Top + d), 0)
        Dim names() As String = Array.ConvertAll(cells, Function(c) c.Name)
        Array.Sort(names)
        ' Cell numbers step by 1 along one axis and by 86400 along the other, so the four cells
        ' meeting at a corner are n, n+1, n+86400 and n+86401.
        Assert.Equal(New String() {CStr(n), CStr(n + 1), CStr(n + 86400), CStr(n + 86401)}, names)
        ' one that only touches the neighbours at the south-west corner lies in one cell
        Assert.Equal(CStr(n), Assert.Single(grid.Get_Grids(Ring(r.Left, r.Bottom, r.Left + d, r.Bottom, r.Left, r.Bottom + d), 0)).Name)
        ' A cell name with a trailing "+" reads back as the plain cell number.
        Assert.Equal(n, grid.GridUnformat(n & "+"))
        ' The test expects gridlet 43 in 5 divisions to share the cell's top, with its left edge
        ' at 3/5 of the cell's width.
        Dim let43 As MapRect = grid.Get_Gridlet_Polygon(n, 43, 5).Extent()
        Assert.Equal(r.Top, let43.Top, 9)
        Assert.Equal(r.Left + r.Width * 3 / 5, let43.Left, 9)
    End Sub

    <Fact>
    Public Sub BuffersOfAPointAndASegment()
        Dim center As New MapPoint(-83, 40, "")
        ' A 1-mile buffer around a point is a circle. Its area is about pi square miles, and each
        ' vertex lies 1 mile from the centre.
        Dim circle As MapPoly = center.Buffer(1, True)
        Assert.Equal(Math.PI, circle.AreaInMiles, 1)
        For Each p As MapPoint In circle.Parts.Part(0).Points
            Assert.Equal(1, New MapLineSegment(center, p, "").LengthInMiles, 3)
        Next
        ' 2 / 69.05 degrees of latitude is 2 miles north, using the 69.05 miles per degree these
        ' tests assume.
        Dim seg As New MapLineSegment(New MapPoint(-83, 40, ""), New MapPoint(-83, 40 + 2 / 69.05, ""), "")
        Dim corridor As MapPoly = seg.Buffer(0.5, True)
        ' A half-mile corridor around a 2-mile segment is a 2 x 1 rectangle plus two half-disc
        ' caps. Together the caps make a disc of area pi * 0.25.
        Assert.Equal(2 + Math.PI * 0.25, corridor.AreaInMiles, 1)
        Assert.True(corridor.IsPointIn(seg.MidPoint))
        Assert.False(corridor.Complex)
        ' a bent line keeps the width on both sides
        Dim bent As MapPoly = New MapLine("b,-83 40,-82.98 40,-82.98 40.02").Buffer(0.1, True)
        ' At latitude 40, a degree of longitude is about 69.05 * cos(40°) ≈ 53 miles. So these
        ' points lie 0.09 and 0.11 miles east of the north leg, inside and outside the 0.1-mile
        ' width.
        Assert.True(bent.IsPointIn(New MapPoint(-82.98 + 0.09 / 53, 40.01, "")))
        Assert.False(bent.IsPointIn(New MapPoint(-82.98 + 0.11 / 53, 40.01, "")))
    End Sub

    <Fact>
    Public Sub SimplifyDropsANearlyStraightVertex()
        ' The second vertex sits 0.00001 off the base edge. It is dropped under a tolerance of
        ' 0.0002, leaving 4 vertices, and kept under 0.000001.
        Dim poly As MapPoly = Ring(0, 0, 0.5, 0.00001, 1, 0, 1, 1, 0, 1)
        Assert.Equal(4, poly.Simplify(0.0002).ToMapPoints.Count)
        Assert.Equal(5, poly.Simplify(0.000001).ToMapPoints.Count)
        Assert.Equal(2, New MapLine("s,0 0,0.5 0.00001,1 0").Simplify(0.0002).ToMapPoints.Count)
    End Sub

    <Fact>
    Public Sub DistanceAndCrossingsOfLines()
        Dim street As New MapLine("Main,-83 40,-82.9 40")
        ' The point is 0.01 degree north of the street, which is 0.01 * 69.05 = 0.6905 miles.
        Assert.Equal(0.6905, street.DistanceToInMiles(New MapPoint(-82.95, 40.01, "")), 4)
        ' Length along a parallel scales 0.1 degree of longitude by the cosine of latitude 40.
        Assert.Equal(0.1 * 69.05 * Math.Cos(40 * Math.PI / 180), street.LengthInMiles, 6)
        Dim crossing As MapPoints = street.IntersectsAt(New MapLine("Elm,-82.95 39.99,-82.95 40.01"))
        Assert.Single(crossing.Points)
        Assert.Equal(-82.95, crossing.Points(0).X, 9)
        Assert.Equal(40, crossing.Points(0).Y, 9)
        ' Parallel lines give a result whose Points is Nothing, not an empty list.
        Assert.Null(street.IntersectsAt(New MapLine("Oak,-83 40.01,-82.9 40.01")).Points)
        Assert.Equal(-82.95, street.Centers.Points(0).X, 9)
    End Sub
End Class
