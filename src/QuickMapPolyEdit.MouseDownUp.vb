' Handles mouse presses and releases on the map control, turning each gesture into a zoom, a
' vertex drag or a new polygon depending on m_FormMode. Map_MouseDown only arms state (m_bZooming
' with a fresh m_ZoomLast stack, m_bPolyEditVertexMove with the grabbed index and position, or
' m_bDrawing with the first point in m_PolyWorkArea), and Map_MouseUp consumes whichever flag is
' set and clears it. A finished freehand stroke is converted to map coordinates, simplified,
' checked, optionally buffered, then passed through a QuickMapPolygonAdd dialog before being
' stored in m_Data.m_MemberPoly. Most failure paths reset the same way: empty work area, Move
' mode, cursor, UI and a repaint.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Data.SqlClient

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    Friend Sub Map_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map.MouseDown
        Dim i As Integer
        Dim v As Integer

        ' The button is kept in a field so every later branch of this handler tests the same
        ' value.
        m_MapMouseDownButton = e.Button

        If m_FormMode = QuickMapMode.Move Then
            ' Arming only when not already zooming keeps the start point and stack from a press
            ' still in progress; the empty stack is what lets MouseUp tell a plain click (Count 0)
            ' from a dragged box.
            If Not m_bZooming Then 'Can navigate (move or zoom) the map in this mode
                m_bZooming = True
                m_ZoomStartPoint = New Point(Map.PointToClient(MousePosition).X, Map.PointToClient(MousePosition).Y)
                m_ZoomLast = New Stack
            End If
        End If
        If m_FormMode = QuickMapMode.PolygonEdit Then
            If Not m_bCtrlMode Then
                If m_MapMouseDownButton = MouseButtons.Left Then
                    Dim in_vertex As Boolean
                    Dim ptVertex As PolyMap.MapPoint
                    Dim ptVertexPix As PointF


                    in_vertex = False

                    ' Vertices are hit-tested in list order, so where hit boxes overlap the lowest
                    ' index wins and its index is stored for MouseUp.
                    v = m_PolygonEditVertexList.Count
                    For i = 0 To v - 1
                        ptVertex = m_PolygonEditVertexList.Item(i)

                        ptVertexPix = ptVertex.ToPixPointF(m_MapCoords)
                        If InVertex(ptVertexPix, Map.PointToClient(MousePosition).X, Map.PointToClient(MousePosition).Y) Then
                            in_vertex = True
                            m_nPolyEditVertexMoveIDX = i
                            Exit For
                        End If
                    Next i

                    ' After Exit For, ptVertex still holds the matched vertex, which the position
                    ' copy below relies on; a press on no vertex only beeps.
                    If in_vertex Then
                        m_bPolyEditVertexMove = True
                        ' The moved flag and the save button are set at the press itself, so
                        ' grabbing a vertex enables saving even if it is released in place.
                        m_bPolyEditVertexMoved = True
                        btnPolySaveChanges.Enabled = True

                        Dim ptPrev As PolyMap.MapPoint
                        Dim ptNext As PolyMap.MapPoint

                        ' A separate MapPoint with an empty name holds the drag position; MouseUp
                        ' writes it back into the list at m_nPolyEditVertexMoveIDX.
                        m_PolyEditVertexMovePos = New PolyMap.MapPoint(ptVertex.X, ptVertex.Y, "")

                        ' Neighbours wrap around the closed ring: with 5 vertices, index 0 takes 4
                        ' as previous and 1 as next, and index 4 takes 3 and 0. With a single
                        ' vertex both neighbours are that vertex.
                        If m_nPolyEditVertexMoveIDX = 0 Then
                            ptPrev = m_PolygonEditVertexList.Item(v - 1)
                        Else
                            ptPrev = m_PolygonEditVertexList.Item(m_nPolyEditVertexMoveIDX - 1)
                        End If

                        If m_nPolyEditVertexMoveIDX = (v - 1) Then
                            ptNext = m_PolygonEditVertexList.Item(0)
                        Else
                            ptNext = m_PolygonEditVertexList.Item(m_nPolyEditVertexMoveIDX + 1)
                        End If

                        ' Reversible lines invert the screen, so drawing the same two edges again
                        ' with the same points erases them.
                        PolygonEditDrawXorLines(ptPrev, m_PolyEditVertexMovePos, ptNext)
                    Else
                        Beep()
                    End If
                End If
            End If
        End If

        ' A left press in either freehand mode starts a stroke: the client-pixel point seeds
        ' m_PolyWorkArea and m_ptDrawLast, and Exit Sub skips the right-button branch.
        If m_MapMouseDownButton = MouseButtons.Left Then
            If (m_FormMode = QuickMapMode.PolygonDrawFreehand) Or (m_FormMode = QuickMapMode.PolygonDrawLinesFreehand) Then
                m_bDrawing = True
                Dim ptDown As New Point
                ptDown.X = Map.PointToClient(MousePosition).X
                ptDown.Y = Map.PointToClient(MousePosition).Y
                m_PolyWorkArea.Add(ptDown)
                m_ptDrawLast = ptDown
                Exit Sub
            End If
        End If

        'Polygon Edit
        If m_MapMouseDownButton = MouseButtons.Right Then
            ' A right press in PolygonEdit records a starting point in m_PolyWorkArea the same way
            ' the freehand modes do.
            If m_FormMode = QuickMapMode.PolygonEdit Then
                m_bDrawing = True
                Dim ptDown As New Point
                ptDown.X = Map.PointToClient(MousePosition).X
                ptDown.Y = Map.PointToClient(MousePosition).Y
                m_PolyWorkArea.Add(ptDown)
                m_ptDrawLast = ptDown
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the two edges meeting at ptB, i.e. the edges attached to a dragged vertex. Map points
    ''' become client pixels, CInt rounds them to whole pixels, and they are then converted to
    ''' screen coordinates, which DrawReversibleLine expects.
    ''' </summary>
    Private Sub PolygonEditDrawXorLines(ByRef ptA As PolyMap.MapPoint, ByRef ptB As PolyMap.MapPoint, ByRef ptC As PolyMap.MapPoint)
        Dim ptPixA As PointF
        ptPixA = ptA.ToPixPointF(m_MapCoords)
        Dim ptPixB As PointF
        ptPixB = ptB.ToPixPointF(m_MapCoords)
        Dim ptPixC As PointF
        ptPixC = ptC.ToPixPointF(m_MapCoords)

        Dim tmpA As New Point(CInt(ptPixA.X), CInt(ptPixA.Y))
        Dim tmpB As New Point(CInt(ptPixB.X), CInt(ptPixB.Y))
        Dim tmpC As New Point(CInt(ptPixC.X), CInt(ptPixC.Y))

        tmpA = Map.PointToScreen(tmpA)
        tmpB = Map.PointToScreen(tmpB)
        tmpC = Map.PointToScreen(tmpC)

        ControlPaint.DrawReversibleLine(tmpA, tmpB, Color.Black)
        ControlPaint.DrawReversibleLine(tmpB, tmpC, Color.Black)
    End Sub

    ''' <summary>
    ''' The hit area is a square of 4 pixels either side, bounds included, not a circle. For a
    ''' vertex at (100.5, 50), a click at (104, 54) gives dX 3.5 and dY 4 and hits; (105, 50) gives
    ''' dX 4.5 and misses.
    ''' </summary>
    Private Function InVertex(ByVal ptVertex As PointF, ByVal X As Integer, ByVal Y As Integer) As Boolean
        Const nDist As Integer = 4

        Dim dX As Single = X
        Dim dY As Single = Y

        If Abs(dX - ptVertex.X) <= nDist Then
            If Abs(dY - ptVertex.Y) <= nDist Then
                Return True
            End If
        End If
        Return False
    End Function

    Friend Sub Map_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map.MouseUp
        ' The zoom branch always ends in Exit Sub, so a release that finishes a zoom never reaches
        ' the edit or draw handling below.
        If m_bZooming = True Then
            Map.Cursor = System.Windows.Forms.Cursors.NoMove2D
            m_bZooming = False
            ' With no box on the stack the release is a click: the map recentres on the cursor's
            ' latitude and longitude at the unchanged altitude.
            If m_ZoomLast.Count = 0 Then
                Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.YpixToLat(Map.PointToClient(MousePosition).Y), m_MapCoords.XpixToLon(Map.PointToClient(MousePosition).X), m_nAltitude.ToString, Map, m_MapCoords)
                UpdateUI()
                Exit Sub
            End If

            Dim pt1 As Point
            Dim pt2 As Point
            Dim pt3 As Point
            Dim pt4 As Point

            ' The four corners come off in stack order, and XOR-drawing the four edges again
            ' removes the rubber-band box from the screen.
            If m_ZoomLast.Count > 0 Then
                pt1 = CType(m_ZoomLast.Pop, Point)
                pt2 = CType(m_ZoomLast.Pop, Point)
                pt3 = CType(m_ZoomLast.Pop, Point)
                pt4 = CType(m_ZoomLast.Pop, Point)

                DrawXorLine(Map, pt1, pt2)
                DrawXorLine(Map, pt2, pt3)
                DrawXorLine(Map, pt3, pt4)
                DrawXorLine(Map, pt4, pt1)
            End If

            ' The corners become map points and a closed polygon so that its extent supplies the
            ' box's size in miles and its centre.
            Dim box_pts As New PolyMap.MapPoints
            'Corners of box in map point coordinates
            box_pts.Add(New PolyMap.MapPoint(pt1, m_MapCoords, ""))
            box_pts.Add(New PolyMap.MapPoint(pt2, m_MapCoords, ""))
            box_pts.Add(New PolyMap.MapPoint(pt3, m_MapCoords, ""))
            box_pts.Add(New PolyMap.MapPoint(pt4, m_MapCoords, ""))

            Dim box_parts As New PolyMap.MapParts(box_pts, "")
            Dim box As New PolyMap.MapPoly(box_parts, "") 'The zoom box as a closed 4 sided polygon
            Dim mapExtent As PolyMap.MapRect
            mapExtent = box.Extent(Nothing)

            '1.69 TFS 1552 - Limit zoom-detail at current zoom factor
            If Round(mapExtent.HeightInMiles * 1609.344) * 0.65 < 50.0 OrElse Round(mapExtent.WidthInMiles * 1609.344) * 0.65 < 50.0 Then
                ' Either side of the box is turned into rounded metres and multiplied by 0.65, and
                ' a result under 50 makes it too small to zoom into. For example, a height of 0.04
                ' mi is 64.37 m, rounds to 64, and 64 × 0.65 is 41.6, so the map only recentres on
                ' the cursor.
                Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.YpixToLat(Map.PointToClient(MousePosition).Y), m_MapCoords.XpixToLon(Map.PointToClient(MousePosition).X), m_nAltitude.ToString, Map, m_MapCoords)
                UpdateUI()
                Exit Sub
            End If

            Dim newAltitude As Integer
            ' Zoom in sets the altitude to 0.65 times the box height in metres, never below 100. A
            ' box 1 mi high gives 1609 × 0.65 = 1045.85, which CInt makes 1046.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                'Zoom in
                newAltitude = CInt(Round(mapExtent.HeightInMiles * 1609.344) * 0.65)
                If newAltitude < 100 Then
                    newAltitude = 100
                End If
            Else
                'Zoom out, larger range
                newAltitude = CInt(Round(m_nAltitude + ((m_nAltitude * (mapExtent.HeightInMiles * 1609.344)) / 100)))
                ' Zoom out grows the current altitude by itself times the box height in metres
                ' over 100, capped at 250000. At altitude 1000 with a 0.1 mi box, 1000 + 1000 ×
                ' 160.9344 / 100 = 2609.344, which rounds to 2609.
                If newAltitude > 250000 Then
                    newAltitude = 250000
                End If
            End If

            SetCurrentAltitude(newAltitude)

            ' The box centre becomes the new map centre, with Y passed as latitude and X as
            ' longitude.
            Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, mapExtent.Center.Y, mapExtent.Center.X, m_nAltitude.ToString, Map, m_MapCoords)
            UpdateUI()
            Exit Sub
        End If

        If m_FormMode = QuickMapMode.PolygonEdit Then
            ' Ending a drag commits the tracked position to the vertex list, and the full refresh
            ' repaints over the reversible lines.
            If m_bPolyEditVertexMove Then
                'Draw new verticies
                m_PolygonEditVertexList.Item(m_nPolyEditVertexMoveIDX) = m_PolyEditVertexMovePos
                m_bPolyEditVertexMove = False
                Map.Refresh()
            End If
        End If

        If (m_FormMode = QuickMapMode.PolygonDrawFreehand) Or (m_FormMode = QuickMapMode.PolygonDrawLinesFreehand) Then
            ' With m_bDrawing clear there is no stroke to finish, so the release does nothing.
            If m_bDrawing Then
                m_bDrawing = False

                Dim poResult As PolyMap.MapPoly = Nothing

                ' At least two points are needed; otherwise poResult stays Nothing and the single
                ' point is discarded below.
                If m_PolyWorkArea.Count > 1 Then

                    ' In polygon mode the pixel stroke is converted to map points and closed into
                    ' a polygon before simplification with tolerance 0.0002.
                    If m_FormMode = QuickMapMode.PolygonDrawFreehand Then
                        Dim pts As PolyMap.MapPoints
                        pts = New PolyMap.MapPoints
                        For Each pt As Point In m_PolyWorkArea
                            Dim ptMap As PolyMap.MapPoint
                            'Convert to map point
                            ptMap = New PolyMap.MapPoint(pt.X, pt.Y, m_MapCoords, "")
                            pts.Add(ptMap)
                        Next
                        Dim poP As New PolyMap.MapPoly(New PolyMap.MapParts(pts, ""), "")

                        poResult = poP.Simplify(0.0002)

                        ' A self-crossing outline is rejected and the form returns to Move mode
                        ' with an empty work area.
                        If poResult.Complex Then
                            'Can't use complex polygons!
                            MsgBox("Cannot use complex polygons (lines cannot cross each other)!")
                            m_PolyWorkArea = New Collection
                            m_FormMode = QuickMapMode.Move
                            SetMapCursorForCurrentMode()
                            UpdateUI()
                            Map.Refresh()
                            Exit Sub
                        End If

                    ElseIf (m_FormMode = QuickMapMode.PolygonDrawLinesFreehand) Then
                        Dim pts As PolyMap.MapPoints
                        pts = New PolyMap.MapPoints
                        For Each pt As Point In m_PolyWorkArea
                            Dim ptMap As PolyMap.MapPoint
                            'Convert to map point
                            ptMap = New PolyMap.MapPoint(pt.X, pt.Y, m_MapCoords, "")
                            pts.Add(ptMap)
                        Next
                        ' In lines mode the stroke stays an open line and is simplified and
                        ' checked for crossings the same way.
                        Dim ptsLine As PolyMap.MapLine = New PolyMap.MapLine(New PolyMap.MapParts(pts, ""), "")

                        ptsLine = ptsLine.Simplify(0.0002)

                        If ptsLine.Complex Then
                            'Can't use complex polygons!
                            MsgBox("Cannot use complex lines (lines cannot cross each other)!")
                            m_PolyWorkArea = New Collection
                            m_FormMode = QuickMapMode.Move
                            SetMapCursorForCurrentMode()
                            UpdateUI()
                            Map.Refresh()
                            Exit Sub
                        End If

                        Debug_Line(ptsLine)

                        ' The line is buffered by BufferDistance divided by FEET_PER_MILE to give
                        ' a polygon around it, then simplified with the much finer tolerance
                        ' 0.000001.
                        poResult = ptsLine.Buffer(BufferDistance / FEET_PER_MILE, True)
                        poResult = poResult.Simplify(0.000001)
                    End If
                End If

                If Not poResult Is Nothing Then
                    'Compute area in miles
                    Dim dArea As Double = poResult.AreaInMiles
                    ' Outlines under 0.005 sq mi are grown by a buffer and re-simplified; if that
                    ' throws, the shape is dropped as too small.
                    If dArea < 0.005 Then 'Minimum area
                        Dim poTiny As PolyMap.MapPoly = Nothing
                        Try
                            poTiny = poResult.Buffer(0.04734848484848485, False).Simplify(0.0002)
                            poResult = poTiny
                        Catch ex As Exception
                            MsgBox("Polygon too small.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                            'Zero the set and return with nothing matched
                            m_PolyWorkArea = New Collection
                            m_FormMode = QuickMapMode.Move
                            SetMapCursorForCurrentMode()
                            UpdateUI()
                            Map.Refresh()
                            Exit Sub
                        End Try
                    End If

                    ' A polygon that does not touch the county outline is rejected with the same
                    ' reset.
                    If Not m_Data.m_CountyPolygon.Intersects(poResult) Then
                        MsgBox("Polygon is outside county!", MsgBoxStyle.Exclamation)
                        'Zero the set and return with nothing matched
                        m_PolyWorkArea = New Collection
                        m_FormMode = QuickMapMode.Move
                        SetMapCursorForCurrentMode()
                        UpdateUI()
                        Map.Refresh()
                        Exit Sub
                    End If

                    ' dArea is the area measured before any small-shape buffering. Square feet use
                    ' 5280² = 27878400, so 0.01 sq mi shows as 278,784 sq ft, followed by the
                    ' resulting point count.
                    m_StatusBarPanel_Info.Text = "Area= " & Format(dArea, "#0.00 sq mi  ") & Format(dArea * 27878400, "##,###,##0 sq ft") & "  (" & CStr(poResult.ToMapPoints.Points.Length) & " pts)"

                    ' The dialog is opened in new-polygon mode without a cancel option and seeded
                    ' with the form's geoselection dates and default remarks; its name, remark and
                    ' dates are read back below.
                    Dim myQuickMapPolygonAdd As New QuickMapPolygonAdd()
                    myQuickMapPolygonAdd.m_bNewPoly = True 'Flag that we are in add polygon mode (passed into QuickMapPolygonAdd)
                    myQuickMapPolygonAdd.m_bAllowCancel = False

                    'Geoselection information
                    myQuickMapPolygonAdd.m_GS_EffectiveNow = m_GS_EffectiveNow
                    myQuickMapPolygonAdd.m_GS_New_EffectiveDate = m_GS_New_EffectiveDate
                    myQuickMapPolygonAdd.m_bGS_New_EffectiveDateIsNow = m_bGS_New_EffectiveDateIsNow
                    myQuickMapPolygonAdd.m_GS_New_ExpireDate = m_GS_New_ExpireDate
                    myQuickMapPolygonAdd.m_bGS_New_ExpireDateIsNever = m_bGS_New_ExpireDateIsNever

                    myQuickMapPolygonAdd.m_szDefaultRemarks = m_szDefaultRemarks

                    Dim result As DialogResult = myQuickMapPolygonAdd.ShowDialog(Me)
                    myQuickMapPolygonAdd.Dispose()

                    'Add new polygon to m_MemberPoly
                    If result = Windows.Forms.DialogResult.OK Then
                        Dim newPolys As New ArrayList
                        Dim newPoly As PolyMap.MapPoly
                        ' PolygonInputGate fills newPolys from poResult, and each resulting
                        ' polygon gets a blue outline and hatch, the dialog's name, a new ID and
                        ' its dates.
                        PolygonInputGate(poResult, newPolys)

                        For Each newPoly In newPolys
                            'Add the new polygon to m_MemberPoly
                            newPoly.Pen = New System.Drawing.Pen(Drawing.Color.Blue, 3)
                            newPoly.HatchBrush = New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent20, Color.Blue, Color.Transparent)
                            newPoly.Name = myQuickMapPolygonAdd.m_szPolygonName
                            Dim myPolygonSelection As New PolygonSelection
                            myPolygonSelection.m_nPolygonID = GetNewPolygonID()
                            myPolygonSelection.m_dtBirth = myQuickMapPolygonAdd.m_dtEffectiveDate
                            myPolygonSelection.m_dtDeath = myQuickMapPolygonAdd.m_dtExpireDate
                            ' Marking the selection modified and new, and computing its bounding
                            ' box, happens before it is added to m_MemberPoly under its new ID.
                            myPolygonSelection.m_bModified = True
                            myPolygonSelection.m_bNewSelection = True
                            myPolygonSelection.m_Polygon = newPoly
                            myPolygonSelection.m_szRemark = myQuickMapPolygonAdd.m_szPolygonRemark
                            myPolygonSelection.ComputeBoundingBox()
                            m_Data.m_MemberPoly.Add(myPolygonSelection.m_nPolygonID, myPolygonSelection)
                        Next

                    End If

                    ' Whether or not the dialog returned OK, the form goes back to Move mode and
                    ' repaints.
                    m_FormMode = QuickMapMode.Move
                    SetMapCursorForCurrentMode()
                    UpdateUI()
                    Map.Refresh()
                    Exit Sub
                Else
                    ' A press without a drag leaves its one point out of the next stroke.
                    m_PolyWorkArea = New Collection
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

    End Sub

    Private Sub Debug_Line(ByRef line As PolyMap.MapLine)
        Dim pts As PolyMap.MapPoints = line.ToMapPoints
        For Each pt As PolyMap.MapPoint In pts.Points

        Next
    End Sub

    Private Sub MenuItem_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

End Class
