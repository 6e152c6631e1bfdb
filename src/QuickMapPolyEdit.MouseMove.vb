' Handles mouse movement over the map control. The cursor's pixel position is converted to
' latitude and longitude for the status bar, then the current form mode decides what live feedback
' to draw. When building polygons, open lines or measure paths by clicking, it draws XOR
' rubber-band lines from the last point to the cursor, repaints the fixed edges with a solid pen,
' and reports segment and total lengths in miles and feet. Zooming draws an XOR rectangle, polygon
' editing drags a vertex, and the freehand modes append points while m_bDrawing is set. Each XOR
' figure is kept on a stack (m_PolyLastLine, m_ZoomLast, m_Measure_LastLine) so that the next move
' can draw it again to erase it, which relies on the stack holding exactly what was last drawn.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Collections
Imports System.Xml.Serialization
Imports MemberPolyMaint.PolyMap

#End Region

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Private constants "

#End Region

#Region " Private variables "

    '-- Zooming

    '-- Status bar panels displaying Lat/Lon and other info

    '-- Zoomin or Zoomout cursor

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    ' for measuring lines (multiple lines)
    '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    ' for drawing polygons
    '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    ' Variables for editing polygon vertex or line
    '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>

#End Region

#Region " Private methods "

    ''' <summary>
    ''' Runs on every mouse move. The If/ElseIf chain is tested in order, so the two click-drawing
    ''' modes take precedence over the zoom flag, and zooming takes precedence over measuring and
    ''' over the editing and freehand modes in the final Else.
    ''' </summary>
    Friend Sub Map_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map.MouseMove

        Dim MapDblLat As Double
        Dim MapDblLon As Double

        ' Pixel-to-degree mapping is linear: longitude grows rightward from Left, while latitude
        ' shrinks downward from Top because screen Y increases down the map. For example, with Top
        ' 45, YtoLat 0.001 and e.Y 200, the latitude is 44.8.
        MapDblLon = m_MapCoords.Left + e.X * m_MapCoords.XtoLon
        MapDblLat = m_MapCoords.Top - e.Y * m_MapCoords.YtoLat

        ' The trailing 0 in each pattern forces six decimal places in both readouts.
        m_StatusBarPanel_Lat.Text = Format(MapDblLat, "##.#####0")
        m_StatusBarPanel_Long.Text = Format(MapDblLon, "###.#####0")

        If (m_FormMode = QuickMapMode.PolygonDraw) Then
            ' With no vertex placed yet, nothing more is drawn in this mode and only the
            ' coordinates above update.
            If (m_PolyWorkArea.Count > 0) Then

                Dim i As Integer
                Dim fTotLen As Single, objSegment As PolyMap.MapLineSegment
                Dim ptCur, ptLast, ptFirst As Point


                '-- erase the old line segments
                Do While m_PolyLastLine.Count > 0
                    ' Pairs were pushed start then end, so they pop end first; drawing each XOR
                    ' line a second time restores the pixels under it.
                    ptLast = m_PolyLastLine.Pop
                    ptCur = m_PolyLastLine.Pop
                    DrawXorLine(Map, ptCur, ptLast)
                Loop

                '-- draw the xor'ed line from previous point, to the new point 
                ptCur = m_PolyWorkArea.Item(m_PolyWorkArea.Count)
                ' The rubber-band end is the current cursor in Map client pixels, the same space
                ' as the stored vertices.
                ptLast.X = Map.PointToClient(Control.MousePosition).X
                ptLast.Y = Map.PointToClient(Control.MousePosition).Y

                DrawXorLine(Map, ptCur, ptLast)

                ' Push order must stay start then end to match the erase loop's pops; this pair
                ' and the closing pair below are exactly what the next move erases.
                m_PolyLastLine.Push(ptCur)
                m_PolyLastLine.Push(ptLast)

                ' From the second vertex on, a second rubber band runs from vertex 1 to the cursor
                ' to preview the closing edge.
                If (m_PolyWorkArea.Count > 1) Then

                    '-- draw the xor'ed line from first point, to the new point 
                    ptFirst = m_PolyWorkArea.Item(1)

                    DrawXorLine(Map, ptFirst, ptLast)

                    m_PolyLastLine.Push(ptFirst)
                    m_PolyLastLine.Push(ptLast)
                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                ' Display distance of current line
                '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>

                fTotLen = 0

                ' With two or more vertices, the first readout is the closing-edge distance from
                ' vertex 1 to the cursor; with one vertex, it is the live segment from that vertex
                ' to the cursor.
                If (m_PolyWorkArea.Count > 1) Then

                    'show the length from the start point in the status bar
                    objSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(1), ptLast, Me.m_MapCoords, "")
                    fTotLen = Math.Round(objSegment.LengthInMiles, 3)

                    Me.m_StatusBarPanel_Info.Text = "From Start= " & Format(fTotLen, "#0.##") & " mi " & Format((fTotLen * Me.FEET_PER_MILE), "##,##0") & " ft"

                Else

                    'show the line length in the status bar
                    objSegment = New PolyMap.MapLineSegment(ptCur, ptLast, Me.m_MapCoords, "")

                    fTotLen = Math.Round(objSegment.LengthInMiles, 3)

                    Me.m_StatusBarPanel_Info.Text = "Segment= " & Format(fTotLen, "#0.##") & " mi " & Format((fTotLen * Me.FEET_PER_MILE), "##,##0") & " ft"

                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                ' Add up the lengths of all polygon segments
                '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>

                If (m_PolyWorkArea.Count > 1) Then

                    ' The total starts from the From Start value and adds each fixed edge, each
                    ' rounded to 0.001 mile before summing. For vertices A, B, C it is d(A,cursor)
                    ' + d(A,B) + d(B,C); the live segment from C to the cursor is not part of it.
                    For i = 1 To m_PolyWorkArea.Count - 1
                        objSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(i), m_PolyWorkArea.Item(i + 1), Me.m_MapCoords, "")

                        fTotLen += Math.Round(objSegment.LengthInMiles, 3)
                    Next
                    ' Appended to the first readout so both share the panel; feet are the rounded
                    ' mile value times FEET_PER_MILE.
                    Me.m_StatusBarPanel_Info.Text &= "  Total= " & Format(fTotLen, "#0.##") & " mi " & Format((fTotLen * Me.FEET_PER_MILE), "##,##0") & " ft"
                End If


                'Finally, if we have multiple points in the polygon, draw the Paired line segments
                If (m_PolyWorkArea.Count > 1) Then
                    ' Fixed edges are painted with a 3-pixel red pen through a Graphics from
                    ' CreateGraphics. Drawing made this way is lost when Map repaints, and this
                    ' handler paints the edges again on each move. The pen and Graphics are
                    ' disposed at the end because they hold GDI resources.
                    Dim oGraphics As Graphics
                    oGraphics = Map.CreateGraphics
                    Dim penLine As New Pen(System.Drawing.Color.Red, 3)
                    For i = 1 To m_PolyWorkArea.Count - 1
                        ptCur = m_PolyWorkArea.Item(i)
                        ptLast = m_PolyWorkArea.Item(i + 1)
                        oGraphics.DrawLine(penLine, ptCur, ptLast)
                    Next
                    penLine.Dispose()
                    oGraphics.Dispose()
                End If

                'Modify the appearance of the mouse cursor
                If (m_PolyWorkArea.Count = 1) Then
                    ' The cursor is loaded from an embedded resource found through this form's
                    ' type. It changes at one and at two vertices and stays unchanged from three
                    ' on.
                    Map.Cursor = New Cursor(Me.GetType, "curPolyLine.cur")
                ElseIf (m_PolyWorkArea.Count = 2) Then
                    Map.Cursor = New Cursor(Me.GetType, "curPolygon.cur")
                End If

                Exit Sub
            End If

        ElseIf (m_FormMode = QuickMapMode.PolygonDrawLines) Then
            ' Open-line drawing uses the same rubber band as the polygon branch but has no closing
            ' edge, so only one pair goes on the stack.
            If (m_PolyWorkArea.Count > 0) Then

                Dim i As Integer
                Dim fTotLen As Single, objSegment As PolyMap.MapLineSegment
                Dim ptCur, ptLast As Point


                '-- erase the old line segments
                Do While m_PolyLastLine.Count > 0
                    ptLast = m_PolyLastLine.Pop
                    ptCur = m_PolyLastLine.Pop
                    DrawXorLine(Map, ptCur, ptLast)
                Loop

                '-- draw the xor'ed line from previous point, to the new point 
                ptCur = m_PolyWorkArea.Item(m_PolyWorkArea.Count)
                ptLast.X = Map.PointToClient(Control.MousePosition).X
                ptLast.Y = Map.PointToClient(Control.MousePosition).Y

                DrawXorLine(Map, ptCur, ptLast)

                m_PolyLastLine.Push(ptCur)
                m_PolyLastLine.Push(ptLast)

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                ' Display distance of current line
                '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>

                fTotLen = 0

                ' The From Start readout is still the straight distance from vertex 1 to the
                ' cursor, not the length along the line.
                If (m_PolyWorkArea.Count > 1) Then

                    'show the length from the start point in the status bar
                    objSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(1), ptLast, Me.m_MapCoords, "")
                    fTotLen = Math.Round(objSegment.LengthInMiles, 3)

                    Me.m_StatusBarPanel_Info.Text = "From Start= " & Format(fTotLen, "#0.##") & " mi " & Format((fTotLen * Me.FEET_PER_MILE), "##,##0") & " ft"

                Else

                    'show the line length in the status bar
                    objSegment = New PolyMap.MapLineSegment(ptCur, ptLast, Me.m_MapCoords, "")

                    fTotLen = Math.Round(objSegment.LengthInMiles, 3)

                    Me.m_StatusBarPanel_Info.Text = "Segment= " & Format(fTotLen, "#0.##") & " mi " & Format((fTotLen * Me.FEET_PER_MILE), "##,##0") & " ft"

                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                ' Add up the lengths of all line segments
                '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>

                If (m_PolyWorkArea.Count > 1) Then
                    ' An open line's total starts from the live segment to the cursor.
                    fTotLen = Math.Round(New PolyMap.MapLineSegment(ptCur, ptLast, Me.m_MapCoords, "").LengthInMiles, 3)

                    ' For vertices A, B, C the total is d(C,cursor) + d(A,B) + d(B,C), with every
                    ' term rounded to 0.001 mile first.
                    For i = 1 To m_PolyWorkArea.Count - 1
                        objSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(i), m_PolyWorkArea.Item(i + 1), Me.m_MapCoords, "")

                        fTotLen += Math.Round(objSegment.LengthInMiles, 3)
                    Next
                    Me.m_StatusBarPanel_Info.Text &= "  Total= " & Format(fTotLen, "#0.##") & " mi " & Format((fTotLen * Me.FEET_PER_MILE), "##,##0") & " ft"
                End If


                'Finally, if we have multiple points in the line, draw the Paired line segments
                If (m_PolyWorkArea.Count > 1) Then
                    Dim oGraphics As Graphics
                    oGraphics = Map.CreateGraphics
                    Dim penLine As New Pen(System.Drawing.Color.Red, 3)
                    For i = 1 To m_PolyWorkArea.Count - 1
                        ptCur = m_PolyWorkArea.Item(i)
                        ptLast = m_PolyWorkArea.Item(i + 1)
                        oGraphics.DrawLine(penLine, ptCur, ptLast)
                    Next
                    penLine.Dispose()
                    oGraphics.Dispose()
                End If

                Exit Sub

            End If

        ElseIf (m_bZooming = True) Then
            ' Zoom feedback: the rectangle spans from m_ZoomStartPoint to the cursor.
            Dim zoomCur As Point
            Dim zoom_R, zoom_T, zoom_L, zoom_B As Point

            ' An empty stack means no rectangle has been drawn yet, so there is nothing to erase.
            If (m_ZoomLast.Count > 0) Then
                'Determine the last 4 grid points mouse passed through
                Dim pt1, pt2, pt3, pt4 As Point
                ' Corners were pushed B, R, T, L, so they pop as L, T, R, B and the four erase
                ' lines retrace the previous rectangle.
                pt1 = m_ZoomLast.Pop
                pt2 = m_ZoomLast.Pop
                pt3 = m_ZoomLast.Pop
                pt4 = m_ZoomLast.Pop

                'Erase the old zoom rectangle
                DrawXorLine(Map, pt1, pt2)
                DrawXorLine(Map, pt2, pt3)
                DrawXorLine(Map, pt3, pt4)
                DrawXorLine(Map, pt4, pt1)
            End If

            'Draw the xor'ed zoom rectangle
            zoomCur.X = Map.PointToClient(Control.MousePosition).X
            zoomCur.Y = Map.PointToClient(Control.MousePosition).Y

            ' Rewrites the cursor X so the rectangle keeps the map's width-to-height ratio.
            ' Multiplying the vertical drag by its own sign gives its absolute value, and the
            ' horizontal sign sets the direction. With an 800x600 map, start (100,100) and cursor
            ' (300,250), the height is 150 and the width 150*800/600 = 200, so X becomes 300. A
            ' cursor straight above or below the start gives a sign of 0 and a zero-width
            ' rectangle.
            zoomCur.X = (zoomCur.Y - m_ZoomStartPoint.Y) * (Map.Width / Map.Height) * Math.Sign(zoomCur.Y - m_ZoomStartPoint.Y) * Math.Sign(zoomCur.X - m_ZoomStartPoint.X) + m_ZoomStartPoint.X
            ' Both branches list the corners in order around the perimeter, with L at the start
            ' point and R at the adjusted cursor; the choice only swaps which corners are named T
            ' and B.
            If (zoomCur.Y >= m_ZoomStartPoint.Y) Then
                zoom_L = m_ZoomStartPoint
                zoom_T = New Point(zoomCur.X, m_ZoomStartPoint.Y)
                zoom_R = zoomCur
                zoom_B = New Point(m_ZoomStartPoint.X, zoomCur.Y)
            Else
                zoom_L = m_ZoomStartPoint
                zoom_T = New Point(m_ZoomStartPoint.X, zoomCur.Y)
                zoom_R = zoomCur
                zoom_B = New Point(zoomCur.X, m_ZoomStartPoint.Y)
            End If

            ' Each corner is clamped to the Map client area, one coordinate at a time. This
            ' happens after the ratio correction, so a rectangle cut off at an edge no longer
            ' keeps the map's proportions.
            If (zoom_L.X < 0) Then zoom_L.X = 0
            If (zoom_T.X < 0) Then zoom_T.X = 0
            If (zoom_R.X < 0) Then zoom_R.X = 0
            If (zoom_B.X < 0) Then zoom_B.X = 0
            If (zoom_L.X > Map.Width) Then zoom_L.X = Map.Width
            If (zoom_T.X > Map.Width) Then zoom_T.X = Map.Width
            If (zoom_R.X > Map.Width) Then zoom_R.X = Map.Width
            If (zoom_B.X > Map.Width) Then zoom_B.X = Map.Width

            If (zoom_L.Y < 0) Then zoom_L.Y = 0
            If (zoom_T.Y < 0) Then zoom_T.Y = 0
            If (zoom_R.Y < 0) Then zoom_R.Y = 0
            If (zoom_B.Y < 0) Then zoom_B.Y = 0
            If (zoom_L.Y > Map.Height) Then zoom_L.Y = Map.Height
            If (zoom_T.Y > Map.Height) Then zoom_T.Y = Map.Height
            If (zoom_R.Y > Map.Height) Then zoom_R.Y = Map.Height
            If (zoom_B.Y > Map.Height) Then zoom_B.Y = Map.Height

            DrawXorLine(Map, zoom_L, zoom_T)
            DrawXorLine(Map, zoom_T, zoom_R)
            DrawXorLine(Map, zoom_R, zoom_B)
            DrawXorLine(Map, zoom_B, zoom_L)

            ' Pushed in reverse so that the next pops yield L, T, R, B, matching the erase lines
            ' above.
            m_ZoomLast.Push(zoom_B)
            m_ZoomLast.Push(zoom_R)
            m_ZoomLast.Push(zoom_T)
            m_ZoomLast.Push(zoom_L)

            ' The cursor is replaced only while it still shows NoMove2D: the left button gives the
            ' zoom-in cursor, and any other button state gives the zoom-out cursor.
            If (Map.Cursor.Equals(Cursors.NoMove2D)) Then
                If (e.Button = MouseButtons.Left) Then
                    Map.Cursor = m_Cursor_ZoomIn
                Else
                    Map.Cursor = m_Cursor_ZoomOut
                End If

                Exit Sub
            End If

        ElseIf (m_FormMode = QuickMapMode.Measure) Then
            ' Measuring works like open-line drawing, but uses m_Measures with its own stack and
            ' paints fixed segments in yellow.
            If (m_Measures.Count > 0) Then

                Dim pt1, pt2 As Point

                'Erase the old measure lines
                Do While m_Measure_LastLine.Count > 0
                    ' Pops end then start, mirroring the push order below.
                    pt2 = m_Measure_LastLine.Pop
                    pt1 = m_Measure_LastLine.Pop
                    DrawXorLine(Map, pt1, pt2)
                Loop

                'Draw the xor'd line from previous point to the new point 
                pt1 = m_Measures.Item(m_Measures.Count)
                pt2.X = Map.PointToClient(Control.MousePosition).X
                pt2.Y = Map.PointToClient(Control.MousePosition).Y

                DrawXorLine(Map, pt1, pt2)

                'Measures go to m_Measure_LastLine 
                m_Measure_LastLine.Push(pt1)
                m_Measure_LastLine.Push(pt2)

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                ' Display distance of current line
                '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
                Dim oSegment As PolyMap.MapLineSegment = New PolyMap.MapLineSegment(pt1, pt2, Me.m_MapCoords, "")

                ' Each length is rounded to 0.001 mile before it is displayed or summed, while
                ' Format shows at most two decimals.
                Dim fLineLength As Single, fTotLineLength As Single
                fLineLength = Math.Round(oSegment.LengthInMiles, 3)
                Me.m_StatusBarPanel_Info.Text = "Segment= " & Format(fLineLength, "#0.##") & " mi " & Format((fLineLength * Me.FEET_PER_MILE), "##,##0") & " ft"

                Dim i As Integer

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                ' Add the measured segments to the current line
                '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
                fTotLineLength = fLineLength

                ' The total is the live segment plus every fixed segment; for points P1, P2 and
                ' the cursor, it is d(P2,cursor) + d(P1,P2).
                If (m_Measures.Count > 1) Then

                    For i = 1 To m_Measures.Count - 1
                        oSegment = New PolyMap.MapLineSegment(m_Measures.Item(i), m_Measures.Item(i + 1), Me.m_MapCoords, "")
                        fTotLineLength += Math.Round(oSegment.LengthInMiles, 3)
                    Next
                    Me.m_StatusBarPanel_Info.Text &= "  Total= " & Format(fTotLineLength, "#0.##") & " mi " & Format((fTotLineLength * Me.FEET_PER_MILE), "##,##0") & " ft"
                End If

                If (m_Measures.Count > 1) Then
                    Dim oGraphics As Graphics
                    oGraphics = Map.CreateGraphics
                    Dim penLine As New Pen(System.Drawing.Color.Yellow, 3)
                    For i = 1 To m_Measures.Count - 1
                        pt1 = m_Measures.Item(i)
                        pt2 = m_Measures.Item(i + 1)
                        oGraphics.DrawLine(penLine, pt1, pt2)
                    Next
                    penLine.Dispose()
                    oGraphics.Dispose()
                End If

                Exit Sub
            End If

        Else
            ' While a polygon edit is held with the right button, no vertex-move or freehand
            ' feedback runs; only the coordinates update.
            If ((m_FormMode = QuickMapMode.PolygonEdit) AndAlso (m_bDrawing = True) AndAlso (Me.m_MapMouseDownButton = MouseButtons.Right)) Then
                Exit Sub
            End If

            ' During a vertex drag, the moving vertex and its two edges are XOR-drawn in map
            ' coordinates (longitude as X, latitude as Y), not pixels.
            If (m_FormMode = QuickMapMode.PolygonEdit And m_bPolyEditVertexMove = True) Then
                Dim PrevIDX As Integer
                Dim oPrevPt As PolyMap.MapPoint, oNextPt As PolyMap.MapPoint
                Dim X As Double, Y As Double

                ' PrevIDX holds the vertex count; the list is indexed from 0, so the last vertex
                ' is PrevIDX - 1.
                PrevIDX = m_PolygonEditVertexList.Count
                X = MapDblLon
                Y = MapDblLat

                ' Neighbours wrap around the closed ring: with 5 vertices, moving index 0 uses
                ' index 4 as previous and index 1 as next, and moving index 4 uses 3 and 0.
                If (m_nPolyEditVertexMoveIDX = 0) Then
                    oPrevPt = CType(m_PolygonEditVertexList(PrevIDX - 1), PolyMap.MapPoint)
                Else
                    oPrevPt = CType(m_PolygonEditVertexList(m_nPolyEditVertexMoveIDX - 1), PolyMap.MapPoint)
                End If

                If (m_nPolyEditVertexMoveIDX = (PrevIDX - 1)) Then
                    oNextPt = CType(m_PolygonEditVertexList(0), PolyMap.MapPoint)
                Else
                    oNextPt = CType(m_PolygonEditVertexList(m_nPolyEditVertexMoveIDX + 1), PolyMap.MapPoint)
                End If

                ' Redraws the two edges at the stored old position to erase them. The old position
                ' must be drawn before it is overwritten below, and the edges are then drawn again
                ' at the new one.
                PolygonEditDrawXorLines(oPrevPt, m_PolyEditVertexMovePos, oNextPt)

                m_PolyEditVertexMovePos.X = X
                m_PolyEditVertexMovePos.Y = Y

                PolygonEditDrawXorLines(oPrevPt, m_PolyEditVertexMovePos, oNextPt)
            End If

            ' Freehand polygon points come straight from the cursor while m_bDrawing is set.
            ' m_PolyWorkArea must already hold a start point, because Item(1) is read before any
            ' Add.
            If (m_FormMode = QuickMapMode.PolygonDrawFreehand And m_bDrawing = True) Then
                Dim ptScreen As Point
                ptScreen.X = Map.PointToClient(Control.MousePosition).X
                ptScreen.Y = Map.PointToClient(Control.MousePosition).Y
                Dim fDistance As Double
                fDistance = Math.Sqrt(((m_ptDrawLast.X - ptScreen.X) ^ 2 + (m_ptDrawLast.Y - ptScreen.Y) ^ 2))

                ' Moves of 3 pixels or less add nothing and leave m_ptDrawLast unchanged, so small
                ' steps accumulate. From (10,10), a cursor at (12,12) is 2.83 away and ignored,
                ' while one at (13,13) is 4.24 away and accepted.
                If (fDistance > 3) Then
                    ' Erases the XOR closing line from the start to the previous point, then draws
                    ' it to the new point, so a single closing line stays visible as the shape
                    ' grows.
                    DrawXorLine(Map, m_PolyWorkArea.Item(1), m_ptDrawLast)
                    DrawXorLine(Map, m_PolyWorkArea.Item(1), ptScreen)
                    m_PolyWorkArea.Add(ptScreen)

                    Dim oGraphics As System.Drawing.Graphics
                    Dim fLineLength As Single, fTotLineLength As Single

                    oGraphics = Map.CreateGraphics
                    Dim penLine As New Pen(System.Drawing.Color.Red, 3)
                    ' Only the newest segment is painted here; earlier segments were painted on
                    ' earlier moves.
                    oGraphics.DrawLine(penLine, m_ptDrawLast, ptScreen)
                    penLine.Dispose()
                    oGraphics.Dispose()

                    Dim oSegment As PolyMap.MapLineSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(1), ptScreen, Me.m_MapCoords, "")

                    fLineLength = Math.Round(oSegment.LengthInMiles, 3)

                    Me.m_StatusBarPanel_Info.Text = "From Start= " & Format(fLineLength, "#0.##") & " mi " & Format((fLineLength * Me.FEET_PER_MILE), "##,##0") & " ft"

                    If (m_PolyWorkArea.Count > 1) Then
                        Dim i As Integer
                        ' The total begins with the start-to-cursor distance, which acts as the
                        ' closing edge, and adds every segment, including the one just added.
                        fTotLineLength = fLineLength
                        For i = 1 To m_PolyWorkArea.Count - 1
                            oSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(i), m_PolyWorkArea.Item(i + 1), Me.m_MapCoords, "")
                            fTotLineLength += Math.Round((oSegment.LengthInMiles), 3)
                        Next
                        Me.m_StatusBarPanel_Info.Text &= "  Total= " & Format(fTotLineLength, "#0.##") & " mi " & Format((fTotLineLength * Me.FEET_PER_MILE), "##,##0") & " ft"
                    End If
                    ' The accepted point becomes the reference for the next distance test and the
                    ' next painted segment.
                    m_ptDrawLast = ptScreen

                    Exit Sub
                End If

            ElseIf (m_FormMode = QuickMapMode.PolygonDrawLinesFreehand And m_bDrawing = True) Then
                ' Freehand open line: uses the same sampling and 3-pixel threshold as the polygon
                ' branch, but no XOR closing line is drawn.
                Dim ptScreen As Point
                ptScreen.X = Map.PointToClient(Control.MousePosition).X
                ptScreen.Y = Map.PointToClient(Control.MousePosition).Y
                Dim fDistance As Double

                fDistance = Math.Sqrt(((m_ptDrawLast.X - ptScreen.X) ^ 2 + (m_ptDrawLast.Y - ptScreen.Y) ^ 2))

                If (fDistance > 3) Then
                    ' As in the polygon branch, m_PolyWorkArea must already hold a first point for
                    ' the Item(1) read below.
                    m_PolyWorkArea.Add(ptScreen)

                    Dim oGraphics As System.Drawing.Graphics
                    Dim fLineLength As Single, fTotLineLength As Single

                    oGraphics = Map.CreateGraphics
                    Dim penLine As New Pen(System.Drawing.Color.Red, 3)
                    oGraphics.DrawLine(penLine, m_ptDrawLast, ptScreen)
                    penLine.Dispose()
                    oGraphics.Dispose()

                    Dim oSegment As PolyMap.MapLineSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(1), ptScreen, Me.m_MapCoords, "")
                    fLineLength = Math.Round(oSegment.LengthInMiles, 3)
                    Me.m_StatusBarPanel_Info.Text = "From Start= " & Format(fLineLength, "#0.##") & " mi " & Format((fLineLength * Me.FEET_PER_MILE), "##,##0") & " ft"

                    If (m_PolyWorkArea.Count > 1) Then
                        Dim i As Integer
                        ' An open line has no closing edge: the total is its drawn segments alone.
                        fTotLineLength = 0
                        For i = 1 To m_PolyWorkArea.Count - 1
                            oSegment = New PolyMap.MapLineSegment(m_PolyWorkArea.Item(i), m_PolyWorkArea.Item(i + 1), Me.m_MapCoords, "")
                            fTotLineLength += Math.Round((oSegment.LengthInMiles), 3)
                        Next
                        Me.m_StatusBarPanel_Info.Text &= "  Total= " & Format(fTotLineLength, "#0.##") & " mi " & Format((fTotLineLength * Me.FEET_PER_MILE), "##,##0") & " ft"
                    End If
                    ' Moving the reference only on accepted points is what lets slow drags
                    ' eventually pass the threshold.
                    m_ptDrawLast = ptScreen

                    Exit Sub
                End If
            End If
        End If

    End Sub

#End Region

End Class
