' Paints the map overlay for this form onto a supplied Graphics, one layer at a time, so each
' later layer covers the earlier ones. The layers run from jump crosses and flags, through county
' grid outlines, county quads, member grids and gridlets hatched by status, and member polygons,
' up to the edit-vertex ring, marker shapes, lines, block labels, the measuring line and the
' jump-to quad. Map_Render computes the view polygon's bounding box once and tests each shape's
' box against it to skip shapes that are off screen. Grid and polygon colours depend on a status
' taken either at the date-view date or at the reference date. Two text helpers write names on a
' filled box, either at a centroid or at a shape's top-left corner.
Option Strict On

Imports System.Drawing.Drawing2D

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Every setting that decides what is drawn (checkboxes, altitude, form mode, dates) is read
    ''' fresh on each call. Pens and brushes held in fields are shared with other paints and are
    ''' left undisposed here; only the pens created locally are disposed.
    ''' </summary>
    Private Sub Map_Render(ByRef G As System.Drawing.Graphics)
        'user must enter data in order to see polygons because the all quad polygons layer is too big for the server to handle.
        Dim boolDrawText As Boolean = False
        Dim boolDrawTextCentered As Boolean = False
        Dim boolDrawGrids As Boolean = True
        Dim boolDrawGridlets As Boolean = False
        Dim boolDrawPolys As Boolean = True
        Dim boolHideExpired As Boolean = False
        ' MapRect1 holds the view's bounding box for the whole call, while MapRect2 is refilled
        ' for each shape that is tested against it.
        Dim MapRect1 As New PolyMap.MapRect
        Dim MapRect2 As New PolyMap.MapRect
        ' bDrawIt is shared by every layer below, and each layer sets it again before reading it.
        Dim bDrawIt As Boolean

        Dim BrushHatch As HatchBrush
        Dim pair As DictionaryEntry
        Dim GridStatus As GridSelection.GridStatus
        Dim GS As GridSelection
        Dim PS As PolygonSelection
        Dim PolyPen As Pen
        Dim PolyPart As PolyMap.MapPoints
        Dim gd As PolyMap.MapPoly

        'Get coordinates based on center of map
        '<gg_maptools>
        '<change>
        Dim MapPoly1 As PolyMap.MapPoly = m_MapCoords.ToPolygon
        '</gg_maptools>
        '</change>
        GetPolyBoundingBox(MapPoly1, MapRect1)
        ' With this flag set, the reference date moves to the current time on each repaint, so a
        ' grid's status can change between two paints with no other input.
        If m_bUseNowForReferenceDate = True Then
            m_dtReferenceDate = Now() 'use today
        End If

        boolDrawText = CheckBoxGridNames.Checked
        boolDrawTextCentered = False
        If boolDrawText = True Then
            ' Names are drawn only for altitudes from 0 to 5000 inclusive; for example, altitude
            ' 6000 or -1 turns them off even when the checkbox is ticked.
            If m_nAltitude < 0 Or m_nAltitude > 5000 Then
                boolDrawText = False
            ElseIf CheckBoxGridDates.Checked = True Then
                ' Centering needs the dates checkbox and an altitude from 1 to 3000. At 4000 names
                ' are still drawn, but not centered, and at 0 they are not centered either.
                If m_nAltitude > 0 And m_nAltitude <= 3000 Then
                    boolDrawTextCentered = True
                End If
            End If
        End If

        ' Hiding grids also hides gridlets, whatever the application's gridlet setting says.
        If CheckBox_HideGrids.Checked = True Then
            boolDrawGrids = False
            boolDrawGridlets = False
        Else
            boolDrawGrids = True
            boolDrawGridlets = m_Data.m_AppData.Gridlets
        End If
        ' While the form is in gridding mode, polygons are drawn even if the hide checkbox is
        ' ticked.
        If CheckBox_HidePoly.Checked = True And IsFormInGriddingMode() = False Then
            boolDrawPolys = False
        End If
        If CheckBox_HideExpired.Checked = True Then
            boolHideExpired = True
        End If

        ' One pen serves all three jump crosses and is disposed once they are drawn.
        Dim penJump As New Pen(Color.IndianRed, 3)
        ' A non-Nothing Name marks a jump target as set. Each cross has arms reaching 10 pixels
        ' from the target in each of the four directions.
        If m_ptJumpToLatLong.Name IsNot Nothing Then
            Dim center As PointF = m_ptJumpToLatLong.ToPixPointF(m_MapCoords)
            G.DrawLine(penJump, center.X, center.Y - 10, center.X, center.Y + 10)
            G.DrawLine(penJump, center.X - 10, center.Y, center.X + 10, center.Y)
        End If

        If m_ptJumpToGrid.Name IsNot Nothing Then
            Dim centerGrid As PointF = m_ptJumpToGrid.ToPixPointF(m_MapCoords)
            G.DrawLine(penJump, centerGrid.X, centerGrid.Y - 10, centerGrid.X, centerGrid.Y + 10)
            G.DrawLine(penJump, centerGrid.X - 10, centerGrid.Y, centerGrid.X + 10, centerGrid.Y)
        End If

        If m_ptJumpToPoly.Name IsNot Nothing Then
            Dim centerPoly As PointF = m_ptJumpToPoly.ToPixPointF(m_MapCoords)
            G.DrawLine(penJump, centerPoly.X, centerPoly.Y - 10, centerPoly.X, centerPoly.Y + 10)
            G.DrawLine(penJump, centerPoly.X - 10, centerPoly.Y, centerPoly.X + 10, centerPoly.Y)
        End If
        penJump.Dispose()

        'draw flags if any
        If (IsNothing(Me.Map.Image) = False) Then
            For Each mp1 As PolyMap.MapPoint In m_Flags
                ' The icon is loaded from a resource found through this form's type, once per
                ' flag, and disposed straight after drawing.
                Dim myFlag As New Icon(Me.GetType(), "icoFlagRed.ico")
                Dim ptF_1 As PointF = mp1.ToPixPointF(m_MapCoords)
                ' The icon's top edge is placed 32 pixels above the point so the flag stands over
                ' it.
                G.DrawIcon(myFlag, CInt(ptF_1.X), CInt(ptF_1.Y - 32))
                myFlag.Dispose()
                ' Flag names appear only at altitude 1500 or lower, set 6 pixels right of and 14
                ' pixels above the point.
                If m_nAltitude <= 1500 Then
                    'shows at 32 mi elevation just inside range limit if zoom is at 88 width taModerate
                    'begins to be unreadable at this range
                    G.DrawString(mp1.Name.Trim, m_FontFlags, Brushes.Black, ptF_1.X + 6, ptF_1.Y - 14)
                End If
            Next
        End If

        '
        ' Fill the DMA Counties 
        '
        If CheckBoxCountyGrids.Checked = True Then
            ' Any exception silently ends this layer, but the later layers still draw; every layer
            ' below uses the same pattern.
            Try
                PolyPen = m_Pen_CountyGrids
                ' The pen is shared, so its dash offset is reset on every paint.
                PolyPen.DashOffset = 0
                ' This layer only outlines shapes, so the hatch brush picked here is not used to
                ' fill.
                BrushHatch = m_Brush_CountyGrids

                For Each pair In m_Data.m_CountyGrids
                    gd = CType(pair.Value, PolyMap.MapPoly)
                    bDrawIt = True
                    If boolDrawGrids = True Then
                        ' While grids are shown, a county grid whose name is a key in the member
                        ' grids is skipped, because the grids layer draws it filled. When grids
                        ' are hidden, every county grid is outlined.
                        If IsNothing(m_Data.m_MemberGrids(gd.Name)) = False Then
                            bDrawIt = False 'skip county grid because member grid (we only draw +) replaces it (since member grid has + at end).
                        End If
                    End If
                    If bDrawIt = True Then
                        ' A negative altitude turns off view culling, so every shape in the layer
                        ' is drawn.
                        If m_nAltitude >= 0 Then
                            GetPolyBoundingBox(gd, MapRect2)
                            ' Top is the larger coordinate here. For example, with view Left -100,
                            ' Right -90, Bottom 30 and Top 40, a shape whose Left is -89 lies
                            ' wholly to the right and is skipped, while a shape spanning -95 to
                            ' -85 overlaps and is drawn.
                            bDrawIt = Not (MapRect2.Left > MapRect1.Right Or MapRect2.Right < MapRect1.Left Or MapRect2.Top < MapRect1.Bottom Or MapRect2.Bottom > MapRect1.Top)
                        End If
                    End If
                    If bDrawIt = True Then
                        'loop through the polygon parts (if multipart) and highlight myPoly
                        For Each PolyPart In gd.Parts.Part

                            'look for part that we want
                            Dim pts() As PointF = PolyPart.ToPixPointF(m_MapCoords)
                            ' Each part of a multipart polygon is outlined on its own.
                            G.DrawPolygon(PolyPen, pts)
                        Next

                        If boolDrawText = True Then   'draw name
                            Map_DrawTextGD(MapPoly1, gd, G, False, Nothing)
                        End If
                    End If
                Next

            Catch ex As Exception

            End Try
        End If

        '
        ' Fill the Guraranteed or 99% County Subdivisions
        '
        If CheckBoxCountyQuads.Checked = True And m_Data.m_LORVEMEX_Quads Is Nothing = False Then
            Try
                Dim q As CLorvemexQuad
                ' Quads are neither culled nor gated by the names checkbox; a label is attempted
                ' for every quad.
                For Each q In m_Data.m_LORVEMEX_Quads
                    gd = q.m_poly

                    'loop through the polygon parts (if multipart) and highlight myPoly
                    For Each PolyPart In gd.Parts.Part

                        'look for part that we want
                        Dim pts() As PointF = PolyPart.ToPixPointF(m_MapCoords)
                        G.DrawPolygon(m_Pen_CountyQuads, pts)
                    Next

                    ' This form of the label call writes nothing for a quad outside the view or
                    ' one too narrow for its name.
                    Map_DrawTextGD(MapPoly1, gd, G)
                Next

            Catch ex As Exception

            End Try
        End If

        '
        ' Fill the grids 
        '
        If boolDrawGrids = True Then
            Try
                ' Only non-gridlet members are handled in this pass; gridlets are skipped here.
                For Each pair In m_Data.m_MemberGrids
                    GS = CType(pair.Value, GridSelection)
                    If GS.IsGridlet = False Then 'gridlets get drawn in the next section
                        ' Each member grid looks up both its plain name and its name followed by
                        ' "+" among the county grids. Either, both or neither may be found, and a
                        ' failed lookup is passed over by the Nothing check.
                        For I As Integer = 0 To 1
                            If I = 0 Then
                                gd = CType(m_Data.m_CountyGrids(CObj(GS.m_szName)), PolyMap.MapPoly)
                            Else
                                gd = CType(m_Data.m_CountyGrids(CObj(GS.m_szName & "+")), PolyMap.MapPoly)
                            End If

                            If IsNothing(gd) = False Then
                                bDrawIt = True
                                If m_nAltitude >= 0 Then
                                    GetPolyBoundingBox(gd, MapRect2)
                                    bDrawIt = Not (MapRect2.Left > MapRect1.Right Or MapRect2.Right < MapRect1.Left Or MapRect2.Top < MapRect1.Bottom Or MapRect2.Bottom > MapRect1.Top)
                                End If

                                ' The status is read at the date-view date in DateView mode and at
                                ' the reference date otherwise.
                                If m_FormMode = QuickMapMode.DateView Then   'show data as of dateview (selected date) 
                                    GridStatus = GS.GetStatus(m_dtDateView) 'based on last
                                Else   'show data as of SystemDate or reference date (calendar)
                                    GridStatus = GS.GetStatus(m_dtReferenceDate) 'based on last
                                End If
                                ' This layer hides only Existing_Expired; a New_Expired grid is
                                ' still drawn, using the expired pen.
                                If boolHideExpired = True And GridStatus = GridSelection.GridStatus.Existing_Expired Then
                                    bDrawIt = False 'don't draw
                                End If
                                If bDrawIt = True Then
                                    ' Both expired states take the expired pen, the other
                                    ' Existing_ states take the existing pen, and the other New_
                                    ' states take the new pen.
                                    Select Case GridStatus
                                        Case GridSelection.GridStatus.Existing_Expired
                                            PolyPen = m_Pen_Expired_Grid
                                        Case GridSelection.GridStatus.Existing_Alive
                                            PolyPen = m_Pen_Existing_Grid
                                        Case GridSelection.GridStatus.Existing_Alive_Will_Expire
                                            PolyPen = m_Pen_Existing_Grid
                                        Case GridSelection.GridStatus.Existing_BeforeBirth
                                            PolyPen = m_Pen_Existing_Grid
                                        Case GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire
                                            PolyPen = m_Pen_Existing_Grid
                                        Case GridSelection.GridStatus.New_Expired
                                            PolyPen = m_Pen_Expired_Grid
                                        Case GridSelection.GridStatus.New_Alive
                                            PolyPen = m_Pen_New_Grid
                                        Case GridSelection.GridStatus.New_Alive_Will_Expire
                                            PolyPen = m_Pen_New_Grid
                                        Case GridSelection.GridStatus.New_BeforeBirth
                                            PolyPen = m_Pen_New_Grid
                                        Case GridSelection.GridStatus.New_BeforeBirth_Will_Expire
                                            PolyPen = m_Pen_New_Grid
                                    End Select

                                    ' The brush array is indexed by the status's integer value, so
                                    ' it must hold an entry for every status value. Each part is
                                    ' outlined first and then hatched.
                                    BrushHatch = m_Brushes_Grids(CInt(GridStatus))
                                    'loop through the polygon parts (if multipart) and highlight myPoly
                                    For Each PolyPart In gd.Parts.Part

                                        'look for part that we want
                                        Dim pts() As PointF = PolyPart.ToPixPointF(m_MapCoords)
                                        G.DrawPolygon(PolyPen, pts)
                                        G.FillPolygon(BrushHatch, pts)
                                    Next

                                    If boolDrawText = True Then   'draw name
                                        Map_DrawTextGD(MapPoly1, gd, G, boolDrawTextCentered, GS)
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next

            Catch ex As Exception

            End Try
        End If
        '
        ' Fill the gridlets 
        ' if at lowest altitude, draw gridlets too
        '
        If boolDrawGridlets = True Then
            Try
                ' This is a second pass over the same member collection that keeps only gridlets.
                For Each pair In m_Data.m_MemberGrids
                    GS = CType(pair.Value, GridSelection)
                    If GS.IsGridlet = True Then
                        If m_FormMode = QuickMapMode.DateView Then   'show data as of dateview (selected date) 
                            GridStatus = GS.GetStatus(m_dtDateView) 'based on last
                        Else   'show data as of SystemDate or reference date (calendar)
                            GridStatus = GS.GetStatus(m_dtReferenceDate) 'based on last
                        End If
                        If boolHideExpired = True And GridStatus = GridSelection.GridStatus.Existing_Expired Then
                            bDrawIt = False 'don't draw
                            gd = Nothing
                        Else
                            ' An Existing_Expired gridlet gets no polygon whether or not
                            ' hide-expired is ticked, so it is never drawn.
                            If GridStatus <> GridSelection.GridStatus.Existing_Expired Then
                                Dim GridletPoly As New PolyMap.MapGrid
                                ' The gridlet polygon is rebuilt on every paint from the
                                ' unformatted grid name and the gridlet index.
                                gd = GridletPoly.Get_Gridlet_Polygon(GridletPoly.GridUnformat(GS.m_szName), GS.m_nGridlet, 5)
                                GridletPoly = Nothing
                            Else
                                gd = Nothing
                            End If
                        End If

                        If IsNothing(gd) = False Then
                            bDrawIt = True
                            If m_nAltitude >= 0 Then
                                GetPolyBoundingBox(gd, MapRect2)
                                bDrawIt = Not (MapRect2.Left > MapRect1.Right Or MapRect2.Right < MapRect1.Left Or MapRect2.Top < MapRect1.Bottom Or MapRect2.Bottom > MapRect1.Top)
                            End If

                            If bDrawIt = True Then
                                ' The status is read again at the same date as above, so it gives
                                ' the same value.
                                If m_FormMode = QuickMapMode.DateView Then   'show data as of dateview (selected date) 
                                    GridStatus = GS.GetStatus(m_dtDateView) 'based on last
                                Else   'show data as of SystemDate or reference date (calendar)
                                    GridStatus = GS.GetStatus(m_dtReferenceDate) 'based on last
                                End If
                                Select Case GridStatus
                                    Case GridSelection.GridStatus.Existing_Expired
                                        PolyPen = m_Pen_Expired_Grid
                                    Case GridSelection.GridStatus.Existing_Alive
                                        PolyPen = m_Pen_Existing_Grid
                                    Case GridSelection.GridStatus.Existing_Alive_Will_Expire
                                        PolyPen = m_Pen_Existing_Grid
                                    Case GridSelection.GridStatus.Existing_BeforeBirth
                                        PolyPen = m_Pen_Existing_Grid
                                    Case GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire
                                        PolyPen = m_Pen_Existing_Grid
                                    Case GridSelection.GridStatus.New_Expired
                                        PolyPen = m_Pen_Expired_Grid
                                    Case GridSelection.GridStatus.New_Alive
                                        PolyPen = m_Pen_New_Grid
                                    Case GridSelection.GridStatus.New_Alive_Will_Expire
                                        PolyPen = m_Pen_New_Grid
                                    Case GridSelection.GridStatus.New_BeforeBirth
                                        PolyPen = m_Pen_New_Grid
                                    Case GridSelection.GridStatus.New_BeforeBirth_Will_Expire
                                        PolyPen = m_Pen_New_Grid
                                End Select

                                BrushHatch = m_Brushes_Grids(CInt(GridStatus))
                                'loop through the polygon parts (if multipart) and highlight myPoly
                                For Each PolyPart In gd.Parts.Part

                                    'look for part that we want
                                    Dim pts() As PointF = PolyPart.ToPixPointF(m_MapCoords)
                                    G.DrawPolygon(PolyPen, pts)
                                    G.FillPolygon(BrushHatch, pts)
                                Next
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception

            End Try
        End If

        '
        ' Fill the polygons 
        '
        If boolDrawPolys = True Then
            Try
                ' Each member polygon is culled, skipped if it is being edited, checked for
                ' status, then outlined, hatched and optionally labelled.
                For Each pair In m_Data.m_MemberPoly
                    PS = CType(pair.Value, PolygonSelection)
                    gd = PS.m_Polygon
                    If boolDrawText = True AndAlso PS.m_nPolygonID = 1241119 AndAlso gd.Complex Then
                    End If
                    bDrawIt = True
                    If m_nAltitude >= 0 Then
                        GetPolyBoundingBox(gd, MapRect2)
                        bDrawIt = Not (MapRect2.Left > MapRect1.Right Or MapRect2.Right < MapRect1.Left Or MapRect2.Top < MapRect1.Bottom Or MapRect2.Bottom > MapRect1.Top)
                    End If
                    ' In polygon edit mode, the polygon whose ID matches the one being edited is
                    ' left out here.
                    If m_FormMode = QuickMapMode.PolygonEdit Then
                        If PS.m_nPolygonID = m_PolyEditing.m_nPolygonID Then
                            'don't draw vector drawing of the polygon being editeded, use polygonEditVertexList for that
                            bDrawIt = False 'don't draw
                        End If
                    End If

                    If bDrawIt = True Then
                        If m_FormMode = QuickMapMode.DateView Then   'show data as of dateview (selected date)
                            ' The polygon status is cast to the grid status type, so polygons
                            ' share the grid numbering both for pen choice and for indexing
                            ' m_Brushes_Poly.
                            GridStatus = CType(PS.GetStatus(m_dtDateView), GridSelection.GridStatus)
                        Else   'show data as of SystemDate or reference date (calendar)
                            GridStatus = CType(PS.GetStatus(m_dtReferenceDate), GridSelection.GridStatus)
                        End If
                        ' Unlike the grid layers, polygons hide both Existing_Expired and
                        ' New_Expired.
                        If boolHideExpired = True And (GridStatus = GridSelection.GridStatus.Existing_Expired Or GridStatus = GridSelection.GridStatus.New_Expired) Then
                            bDrawIt = False 'don't draw
                        End If

                        If bDrawIt = True Then
                            Select Case GridStatus
                                Case GridSelection.GridStatus.Existing_Expired
                                    PolyPen = m_Pen_Expired_Poly
                                Case GridSelection.GridStatus.Existing_Alive
                                    PolyPen = m_Pen_Existing_Poly
                                Case GridSelection.GridStatus.Existing_Alive_Will_Expire
                                    PolyPen = m_Pen_Existing_Poly
                                Case GridSelection.GridStatus.Existing_BeforeBirth
                                    PolyPen = m_Pen_Existing_Poly
                                Case GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire
                                    PolyPen = m_Pen_Existing_Poly
                                Case GridSelection.GridStatus.New_Expired
                                    PolyPen = m_Pen_Expired_Poly
                                Case GridSelection.GridStatus.New_Alive
                                    PolyPen = m_Pen_New_Poly
                                Case GridSelection.GridStatus.New_Alive_Will_Expire
                                    PolyPen = m_Pen_New_Poly
                                Case GridSelection.GridStatus.New_BeforeBirth
                                    PolyPen = m_Pen_New_Poly
                                Case GridSelection.GridStatus.New_BeforeBirth_Will_Expire
                                    PolyPen = m_Pen_New_Poly
                            End Select
                            BrushHatch = m_Brushes_Poly(CInt(GridStatus))

                            'loop through the polygon parts (if multipart) and highlight myPoly
                            For Each PolyPart In gd.Parts.Part

                                'look for part that we want
                                Dim pts() As PointF = PolyPart.ToPixPointF(m_MapCoords)
                                G.DrawPolygon(PolyPen, pts)
                                G.FillPolygon(BrushHatch, pts)
                            Next

                            If boolDrawText = True Then   'draw name
                                ' Polygon names go through Map_DrawTextGD2, which receives the
                                ' selection object.
                                Map_DrawTextGD2(gd, G, boolDrawTextCentered, PS)
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception

            End Try
        End If

        'draw polyedit vertices if editing a polygon
        If m_FormMode = QuickMapMode.PolygonEdit Then
            Dim p1 As PointF, MP1 As PolyMap.MapPoint
            Dim p2 As PointF, MP2 As PolyMap.MapPoint
            ' The edit vertices are drawn as a closed ring: with three vertices the lines run 0→1,
            ' 1→2 and 2→0. A single vertex gives a zero-length line to itself, and an empty list
            ' draws nothing.
            For I As Integer = 0 To m_PolygonEditVertexList.Count - 1
                'do each vertex in list
                MP1 = CType(m_PolygonEditVertexList.Item(I), PolyMap.MapPoint)
                If I < m_PolygonEditVertexList.Count - 1 Then
                    MP2 = CType(m_PolygonEditVertexList.Item(I + 1), PolyMap.MapPoint)
                Else
                    MP2 = CType(m_PolygonEditVertexList.Item(0), PolyMap.MapPoint)
                End If
                p1 = MP1.ToPixPointF(m_MapCoords)
                p2 = MP2.ToPixPointF(m_MapCoords)
                G.DrawLine(m_Pen_PolygonEdit, p1, p2)
                ' Vertices found in the selected list get the selected pen. Each circle is 11
                ' pixels wide, starting 5 pixels left of and above the vertex.
                If m_PolygonSelectedVertexList.Contains(MP1) Then
                    G.DrawEllipse(m_Pen_SelectedVertex, p1.X - 5, p1.Y - 5, 11, 11)
                Else
                    G.DrawEllipse(m_Pen_PolygonEdit, p1.X - 5, p1.Y - 5, 11, 11)
                End If
            Next
        End If

        'draw to be removed ellipses during redraw
        'Draw symbol markers and eventually labels too (needed when people with thin tablets can't see grid names.)
        For Each gd In m_TRS
            ' Each part is outlined with the shape's own pen, with no view culling.
            For Each PolyPart In gd.Parts.Part
                G.DrawPolygon(gd.Pen, PolyPart.ToPixPointF(m_MapCoords))
                ' A marker polygon is built from the name and the part's text with colons turned
                ' into commas, then clipped to the view polygon. A result of Nothing means no
                ' overlap, so no label is drawn.
                Dim PMarker As New PolyMap.MapPoly(gd.Name & "," & PolyPart.ToString.Replace(":", ","))
                Dim PMarkerInView As PolyMap.MapPoly = PMarker.Intersection(m_MapCoords.ToPolygon())
                If PMarkerInView Is Nothing = False Then
                    ' These labels appear only below altitude 10000, in white on dark orchid,
                    ' centered on the visible piece.
                    If m_nAltitude < 10000 Then
                        Map_DrawTextGDI(PMarkerInView, G, True, Color.White.ToArgb, Color.DarkOrchid.ToArgb)
                    End If
                End If
            Next
        Next
        'draw to be retained ellipses during redraw
        'Draw symbol markers and eventually labels too (needed when people with thin tablets can't see grid names.)
        For Each gd In m_TR
            For Each PolyPart In gd.Parts.Part
                G.DrawPolygon(gd.Pen, PolyPart.ToPixPointF(m_MapCoords))
                Dim PMarker As New PolyMap.MapPoly(gd.Name & "," & PolyPart.ToString.Replace(":", ","))
                Dim PMarkerInView As PolyMap.MapPoly = PMarker.Intersection(m_MapCoords.ToPolygon())
                If PMarkerInView Is Nothing = False Then
                    ' These labels appear up to and including altitude 25000, in black on yellow.
                    If m_nAltitude <= 25000 Then
                        Map_DrawTextGDI(PMarkerInView, G, True, Color.Black.ToArgb, Color.Yellow.ToArgb)
                    End If
                End If
            Next
        Next

        ' Bullseye shapes use each part's own pen and are not culled.
        If m_Bullseye.Count > 0 Then
            For Each pair In m_Bullseye
                gd = CType(pair.Value, PolyMap.MapPoly)
                For Each PolyPart In gd.Parts.Part
                    G.DrawPolygon(PolyPart.Pen, PolyPart.ToPixPointF(m_MapCoords))
                Next
            Next
        End If

        ' Street and cross lines are drawn as open polylines, each with its own pen.
        For Each ML As PolyMap.MapLine In m_AllOfStreet
            G.DrawLines(ML.Pen, ML.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        For Each ML As PolyMap.MapLine In m_AllOfCross
            G.DrawLines(ML.Pen, ML.ToMapPoints.ToPixPointF(m_MapCoords))
        Next

        'draw highlight shapes
        Dim penHighlight As New Pen(Color.Green, 3)
        ' Highlighted lines all share one 3-pixel green pen, whatever pen the line carries.
        For Each ML As PolyMap.MapLine In m_Highlighted
            G.DrawLines(penHighlight, ML.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        penHighlight.Dispose()

        'draw blocks lines if any
        Dim penBlock As New Pen(Color.Yellow, 3)
        ' Only the centerline of each block is drawn, in a shared 3-pixel yellow pen.
        For Each bl As BlockLabels In m_Blocks
            'draws centerline only (enough said)
            G.DrawLines(penBlock, bl.line.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        penBlock.Dispose()

        'draw blocks label if any
        If m_nAltitude <= 5000 Then
            ' Block labels appear at altitude 5000 or lower, with the box centered on the label
            ' point. For example, a point at (200,100) with an 80×20 rect gives a box at (160,90).
            For Each bl As BlockLabels In m_Blocks
                Dim p As PointF = bl.point.ToPixPointF(m_MapCoords)
                Dim x As Double = p.X
                Dim y As Double = p.Y
                'Where is it, exactly?
                'bl.rect is only the size of the ActionLabel rect, not where it goes.
                G.FillRectangle(bl.fill, CType(x - bl.rect.Width / 2, Single), CType(y - bl.rect.Height / 2, Single), bl.rect.Width, bl.rect.Height)
                G.DrawString(bl.text, bl.font, bl.brush, CType(x - bl.rect.Width / 2, Single), CType(y - bl.rect.Height / 2, Single))
            Next
        End If
        'draw any measure or distance lines
        If Not DistanceDraw.Parts.Part Is Nothing Then
            ' The measuring line is drawn only once its parts collection exists.
            Dim penMeasure As New Pen(Color.Navy, 3)
            G.DrawLines(penMeasure, DistanceDraw.ToMapPoints.ToPixPointF(m_MapCoords))
            penMeasure.Dispose()
        End If

        'draw quad polygon for a jumpto
        If m_polyJumpToQuad IsNot Nothing Then
            ' The jump-to quad is outlined with its own pen, with no culling or fill.
            For Each PolyPart In m_polyJumpToQuad.Parts.Part
                'look for part that we want
                Dim pts() As PointF = PolyPart.ToPixPointF(m_MapCoords)
                G.DrawPolygon(m_polyJumpToQuad.Pen, pts)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Draws the name of a polygon on a filled box, at its centre or at its top left corner
    ''' </summary>
    Private Sub Map_DrawTextGDI(ByRef gd As PolyMap.MapPoly, ByRef G As System.Drawing.Graphics, Optional ByVal Center As Boolean = False, Optional ByVal ForeArgbColor As Integer = -16777216, Optional ByVal BackArgbColor As Integer = -1, Optional ByVal Xoffset As Integer = 0, Optional ByVal Yoffset As Integer = 0)
        'Attempt to draw county names in the middle
        Dim TextFont As New System.Drawing.Font("Arial", 8, FontStyle.Bold)
        ' The colours are built from ARGB integers so callers can pass them as plain optional
        ' values.
        Dim TextForeColor As System.Drawing.Color = System.Drawing.Color.FromArgb(ForeArgbColor)
        Dim TextBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(BackArgbColor)
        ' The name is measured inside a 100-pixel-wide layout, so a longer name wraps and the
        ' measured height grows to match.
        Dim TextLayoutRectangle As New SizeF(100, 200)           ' Define the size of the Text Layout Rectangle
        Dim TextFormat As New System.Drawing.StringFormat()      ' Define the text angle and alignments
        Dim TextSize As New SizeF()
        ' The shape's pixel extent supplies the top-left corner used when the label is not
        ' centered.
        Dim MapRect2 As PolyMap.MapRect = gd.Extent(m_MapCoords)
        Dim charactersFitted As Integer
        Dim linesFilled As Integer
        Dim p1 As PointF = gd.Centroid.ToPixPointF(m_MapCoords)
        Dim x, y As Double
        TextSize = G.MeasureString(gd.Name, TextFont, TextLayoutRectangle, TextFormat, charactersFitted, linesFilled)
        ' Centered mode puts the middle of the box on the centroid. For example, centroid
        ' (300,200) with text 60×14 places the box at (270,193).
        If Center = True Then
            x = p1.X - TextSize.Width / 2
            y = p1.Y - TextSize.Height / 2
        Else
            x = MapRect2.Left
            y = MapRect2.Top
        End If
        ' The offsets are added after either placement, shifting the whole box.
        x += Xoffset
        y += Yoffset
        'Add Text offset so I can move text if desired

        Dim b As SolidBrush = New SolidBrush(TextBackColor)
        Dim ft As SolidBrush = New SolidBrush(TextForeColor)
        ' The background box matches the measured text size so the name reads over hatching; every
        ' GDI object made here is disposed at the end.
        G.FillRectangle(b, CType(x, Single), CType(y, Single), TextSize.Width, TextSize.Height)
        G.DrawString(gd.Name, TextFont, ft, CType(x, Single), CType(y, Single))
        TextFont.Dispose() : TextFormat.Dispose() : b.Dispose() : ft.Dispose()
        'done with county name;
    End Sub

    ''' <summary>
    ''' Draws the name of a grid in the middle of its visible part
    ''' </summary>
    Private Sub Map_DrawTextGD(ByRef polyMapView As PolyMap.MapPoly, ByRef gd As PolyMap.MapPoly, ByVal G As System.Drawing.Graphics)
        ' The grid is clipped to the view polygon first, and a grid with no visible part gets no
        ' label.
        Dim gdForeground As PolyMap.MapPoly = polyMapView.Intersection(gd)
        If gdForeground Is Nothing Then
            Exit Sub
        End If
        Dim MapRect2 As PolyMap.MapRect = gd.Extent(m_MapCoords)
        Dim TextSize As New SizeF()
        'Attempt to draw county names in the middle
        Dim TextLayoutRectangle As New SizeF(100, 200)           ' Define the size of the Text Layout Rectangle
        Dim TextFormat As New System.Drawing.StringFormat()      ' Define the text angle and alignments
        ' The name is measured in the field Courier bold font with no layout limit, so it is sized
        ' as a single line.
        TextSize = G.MeasureString(gd.Name, m_Font_CourierBold)
        TextFormat.Dispose()
        ' The label is centered on the centroid of the visible part, which keeps it on screen when
        ' the grid is only partly in view.
        Dim point As PolyMap.MapPoint = gdForeground.Centroid
        Dim p1 As PointF = point.ToPixPointF(m_MapCoords)
        Dim x As Double = p1.X - TextSize.Width / 2
        Dim y As Double = p1.Y - TextSize.Height / 2
        ' Only the left and top edges are clamped to 0; a label may still run past the right or
        ' bottom edge.
        If x < 0 Then
            x = 0
        End If
        If y < 0 Then
            y = 0
        End If
        ' A label wider than the visible part is dropped. For example, 60-pixel text over a
        ' 40-pixel-wide visible part draws nothing.
        If TextSize.Width > gdForeground.Extent(m_MapCoords).Width Then
            Exit Sub
        End If
        G.FillRectangle(Brushes.Yellow, CType(x, Single), CType(y, Single), TextSize.Width, TextSize.Height)
        G.DrawString(gd.Name, m_Font_CourierBold, Brushes.Black, CType(x, Single), CType(y, Single))
        'done with county name;
    End Sub

End Class
