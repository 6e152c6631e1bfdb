' Handles map identify and drawing actions on the form: outlining the place (or MCD) under a
' point, finding the road nearest a point and building address-range labels for it, blinking
' stored highlight paths, and turning clicked points into new member polygons on double-click.
' Every lookup goes through m_Data.m_AppData.m_Newtin.GetCommand as a semicolon-separated text
' command, and a reply is used only when its first ";" field is "OK" and its second is nonblank.
' State shared between methods includes m_FlashLn (filled by NearStreet, drawn by HighLight),
' m_Blocks, the clicked pixel points in m_PolyWorkArea, m_FormMode and the status bar panel.
' Outlines are drawn straight onto Map.CreateGraphics, so a Map.Refresh repaints over them.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports MemberPolyMaint.PolyMap

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs up to two lookups: first the name of the place (or MCD) under the point, then every
    ''' shape carrying that name, which it outlines in red and hatches. It returns at once when the
    ''' map has no image.
    ''' </summary>
    Private Sub GetPlace(ByVal point As MapPoint)
        If Map.Image Is Nothing Then Exit Sub

        Dim oResult As String
        Dim bIsPlace As Boolean = True
        Dim oNewtin As Lanletra = m_Data.m_AppData.m_Newtin

        'check for place drop
        oResult = oNewtin.GetCommand("QMBulk;getattribs;" & _
                    m_Data.m_szState & ";" & _
                    m_Data.m_szCounty & ";places;name;name<>'';" & _
                    CStr(point.Y + 0.000001) & ";" & _
                    CStr(point.Y - 0.000001) & ";" & _
                    CStr(point.X - 0.000001) & ";" & _
                    CStr(point.X + 0.000001) & ";False", True)
        ' The query above used a box 0.000001 wide on each side of the point, with bounds given as
        ' Y high, Y low, X low, X high, so only shapes at that spot are found. Field 0 of the
        ' reply is the status and field 1 the name found.
        Dim szaResults() As String = oResult.Split(New Char() {";"c})

        ' When GetPlaceMCD is set and the places query gave no usable name, the same box is
        ' queried against the mcds layer. bIsPlace then turns False, so the shape search below
        ' uses mcds too. When GetPlaceMCD is not set, a failed places lookup goes straight to the
        ' message.
        If GetPlaceMCD Then
            'bad result so try results of an MCD
            If szaResults.Length <= 1 OrElse _
                szaResults(0) <> "OK" OrElse _
                szaResults(1).Trim.Length <= 0 Then
                oResult = oNewtin.GetCommand("QMBulk;getattribs;" & _
                            m_Data.m_szState & ";" & _
                            m_Data.m_szCounty & ";mcds;name;name<>'';" & _
                            CStr(point.Y + 0.000001) & ";" & _
                            CStr(point.Y - 0.000001) & ";" & _
                            CStr(point.X - 0.000001) & ";" & _
                            CStr(point.X + 0.000001) & ";False", False)
                szaResults = oResult.Split(New Char() {";"c})
                bIsPlace = False
            End If
        End If
        'another bad result
        If szaResults.Length <= 1 OrElse _
            szaResults(0) <> "OK" OrElse _
            szaResults(1).Trim.Length <= 0 Then
            MsgBox("No place found for that point!")
        Else
            'good result
            'update statusbar value
            m_StatusBarPanel_Info.Text = ""
            If szaResults.Length >= 2 Then
                Dim oGraphics As Graphics
                Dim i As Integer
                'this command treats the place/mcd name as an attribute
                If bIsPlace Then
                    ' Single quotes in the name are doubled so it can sit inside the quoted
                    ' name='...' filter; for example O'Brien is sent as O''Brien.
                    oResult = oNewtin.GetCommand("QMBulk;searchshapes;" & _
                                                    m_Data.m_szState & ";" & _
                                                    m_Data.m_szCounty & ";places;name;name='" & _
                                                    szaResults(1).Replace("'", "''") & "';False", True)
                Else
                    oResult = oNewtin.GetCommand("QMBulk;searchshapes;" & _
                                                    m_Data.m_szState & ";" & _
                                                    m_Data.m_szCounty & ";mcds;name;name='" & _
                                                    szaResults(1).Replace("'", "''") & "';False", True)
                End If

                ' Each field after the status is the text of one shape, which the MapPoly
                ' constructor parses.
                szaResults = oResult.Split(New Char() {";"c})
                If szaResults.Length > 1 Then
                    'command succeeded
                    If szaResults(0) <> "OK" Then
                        ' A failed or empty search leaves the map untouched, with the status text
                        ' already cleared above.
                        Exit Sub
                    Else
                        'get the shapes from the response to draw
                        If szaResults(1).Trim.Length <= 0 Then
                            Exit Sub
                        End If
                        'create a graphics device to draw to
                        oGraphics = Map.CreateGraphics
                        'first refresh - to clear the previous flash spots
                        Map.Refresh()
                        Dim oExternalMapPoly As MapPoly
                        Dim oInternalMapParts As ArrayList
                        Dim oExternalMapParts As ArrayList

                        'start with the first shape
                        For i = 1 To szaResults.Length - 1
                            ' Fresh lists for each shape. A part goes into oInternalMapParts only
                            ' when a part listed after it contains it; every other part goes into
                            ' oExternalMapParts. With parts in the order [hole, outer], the hole
                            ' is internal; with [outer, hole], both are external.
                            oInternalMapParts = New ArrayList
                            oExternalMapParts = New ArrayList
                            oExternalMapPoly = New MapPoly(szaResults(i))
                            ' The shape is simplified with tolerance 0.0002 before drawing, so the
                            ' drawn outline can have fewer points than the stored shape. When
                            ' several shapes share the name, the status bar ends up showing the
                            ' last one.
                            oExternalMapPoly = oExternalMapPoly.Simplify(0.0002)
                            'update statusbar value
                            m_StatusBarPanel_Info.Text = oExternalMapPoly.Name
                            For x As Integer = 0 To oExternalMapPoly.Parts.Count - 1
                                Dim bFoundContainingShape As Boolean = False
                                For y As Integer = x + 1 To oExternalMapPoly.Parts.Count - 1
                                    ' A Contains call that throws is treated as not containing, so
                                    ' that pair simply doesn't decide where the part goes.
                                    Try
                                        If oExternalMapPoly.Parts.Part(y).Contains(oExternalMapPoly.Parts.Part(x)) Then
                                            oInternalMapParts.Add(oExternalMapPoly.Parts.Part(x))
                                            bFoundContainingShape = True
                                            Exit For
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                                If bFoundContainingShape = False Then
                                    oExternalMapParts.Add(oExternalMapPoly.Parts.Part(x))
                                End If
                            Next
                            Dim outPath As New System.Drawing.Drawing2D.GraphicsPath
                            For Each oMapParts As MapPoints In oExternalMapParts
                                Dim oPointFArray As Drawing.PointF() = oMapParts.ToPixPointF(m_MapCoords)
                                ' Only parts with at least three pixel points, enough to enclose
                                ' an area, are added to the path.
                                If oPointFArray.Length > 2 Then
                                    outPath.AddPolygon(oPointFArray)
                                End If
                            Next
                            Dim outRegion As New System.Drawing.Region(outPath)
                            Dim inPath As New System.Drawing.Drawing2D.GraphicsPath
                            For Each oMapParts As MapPoints In oInternalMapParts
                                Dim oPointFArray As Drawing.PointF() = oMapParts.ToPixPointF(m_MapCoords)
                                If oPointFArray.Length > 2 Then
                                    inPath.AddPolygon(oPointFArray)
                                End If
                            Next
                            ' Xor takes the inner parts out of the outer region where they
                            ' overlap, so holes stay unhatched. An inner part lying outside every
                            ' outer part would instead be added to the fill.
                            outRegion.Xor(inPath)

                            Dim penPlace As New Pen(System.Drawing.Color.Red, 3.0!)
                            Dim brushPlace As New HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent10, Drawing.Color.Red, System.Drawing.Color.Transparent)
                            ' Both the outer and the inner outlines get the red border. Only the
                            ' Xor region gets the 10 percent hatch, whose transparent background
                            ' leaves the map visible beneath it.
                            oGraphics.DrawPath(penPlace, outPath)
                            oGraphics.DrawPath(penPlace, inPath)
                            oGraphics.FillRegion(brushPlace, outRegion)
                            ' The pen, brush, paths and region are created anew for each shape, so
                            ' they are disposed inside the loop; the single Graphics is disposed
                            ' after the loop.
                            penPlace.Dispose() : brushPlace.Dispose() : outPath.Dispose() : inPath.Dispose() : outRegion.Dispose()

                        Next

                        'finally, dispose of the graphics object
                        oGraphics.Dispose()

                    End If
                End If
            Else
                m_StatusBarPanel_Info.Text = "<No Place>"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Buffers the point, asks for roads crossing that buffer, and picks the one nearest the point
    ''' to flash. It then fetches every road segment with the same full name and builds an
    ''' address-range label for each into m_Blocks. Above an m_nAltitude of 15000 it only shows a
    ''' warning.
    ''' </summary>
    Private Sub NearStreet(ByRef near As MapPoint)
        If m_nAltitude > 15000 Then
            MsgBox("Must be at map zoom level 5 or lower to display near street", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim oPoint As MapPoint = New MapPoint(near, "")
        'about 500 feet radius
        Dim oPoly As MapPoly = oPoint.Buffer( _
            0.0946969696969697, True)

        'draw a buffer yellow circle to show the near area
        Dim oGraphics As Graphics
        oGraphics = Map.CreateGraphics
        Dim penCircle As New System.Drawing.Pen(Drawing.Color.Yellow, 1.0!)
        ' Only the first part of the buffer polygon is outlined. Because it is drawn straight onto
        ' the control, it is not part of any later repaint.
        oGraphics.DrawPolygon(penCircle, oPoly.Parts.Part(0).ToPixPointF(m_MapCoords))
        penCircle.Dispose()

        ' Asks for the colon-separated attributes fullname:fraddl:toaddl:fraddr:toaddr of the
        ' roads that intersect the buffer, passing the buffer polygon's text form as the area.
        ' 0.0946969696969697 miles times 5280 gives the 500 feet noted above.
        Dim oResult As String = m_Data.m_AppData.m_Newtin.GetCommand( _
            "QMBulk;intersectshapes;" & _
            m_Data.m_szState & ";" & _
            m_Data.m_szCounty & ";" & _
            "roads;" & _
            "fullname:fraddl:toaddl:fraddr:toaddr" & ";;" & _
            oPoly.ToString + ";0;True", True)
        Dim szaResult() As String = oResult.Split(New Char() {";"c})
        Dim dShortestDistanceInMiles As Double

        'bad result
        If szaResult.Length <= 1 OrElse _
            szaResult(0) <> "OK" OrElse _
            szaResult(1).Trim.Length <= 0 Then
            MsgBox("No nearby street(s) found!")
            oGraphics.Dispose()
            Exit Sub
        End If

        ' 999 miles is the starting best distance, so any real road replaces it. With distances
        ' 0.05, 0.02 and 0.08, the loop keeps the 0.02 line. Because the test is strictly less, a
        ' tie keeps the line seen first.
        dShortestDistanceInMiles = 999.0#
        Dim oNearestLine As MapLine = Nothing
        Dim nCnt As Integer
        Dim dDistanceInMiles As Double

        For nCnt = 1 To szaResult.Length - 1
            Dim oLine As MapLine = New MapLine(szaResult(nCnt))
            dDistanceInMiles = oLine.DistanceToInMiles(near)
            If dDistanceInMiles < dShortestDistanceInMiles Then
                dShortestDistanceInMiles = dDistanceInMiles
                oNearestLine = oLine
            End If
        Next

        'update statusbar value
        m_StatusBarPanel_Info.Text = ""

        If Not (oNearestLine Is Nothing) Then
            'update statusbar value
            m_StatusBarPanel_Info.Text = oNearestLine.Name

            ' FlashReset runs first so the nearest line is the only path put into m_FlashLn, which
            ' is the path HighLight blinks.
            FlashReset()
            'add the pixel points of the nearest line to the graphics path object
            m_FlashLn.AddLines(oNearestLine.ToMapPoints.ToPixPointF(m_MapCoords))

            FlasherStart()
        End If

        Dim oBlock As BlockLabels

        ' m_Blocks is replaced on every call, so labels from an earlier street are gone even when
        ' the method exits early below.
        m_Blocks = New Collection

        ' Field 1 of the nearest line's colon-split Name is taken as its full name, then trimmed
        ' and lower-cased for the test below.
        Dim sFullName As String = oNearestLine.Name.Split(New Char() {":"c})(1).Trim.ToLower

        ' Roads whose full name is blank, "noname" or "no name" (compared lower-cased, so "NoName"
        ' also matches) get no labels.
        If sFullName.Length = 0 Or sFullName = "noname" Or sFullName = "no name" Then
            oGraphics.Dispose()
            Exit Sub
        End If

        ' The search uses field 1 as it stands, untrimmed and in its original case, with quotes
        ' doubled. This time only fraddl:toaddl:fraddr:toaddr are asked for, so each segment's
        ' Name splits into those four fields in that order.
        oResult = m_Data.m_AppData.m_Newtin.GetCommand( _
                    "QMBulk;searchshapes;" & _
                                                    m_Data.m_szState & ";" & _
                                                    m_Data.m_szCounty & ";roads;fraddl:toaddl:fraddr:toaddr;fullname='" & _
                                                    oNearestLine.Name.Split(New Char() {":"c})(1).Replace("'", "''") & "';False", True)

        szaResult = oResult.Split(New Char() {";"c})
        If szaResult.Length <= 1 OrElse _
            szaResult(0) <> "OK" OrElse _
            szaResult(1).Trim.Length <= 0 Then
            oGraphics.Dispose()
            Exit Sub
        End If

        Dim szDisplay As String
        Dim oShape As MapLine
        Dim oFont As Font
        Dim szArray() As String
        Dim nBlockCnt As Integer
        Dim size As System.Drawing.SizeF
        Dim b As SizeF
        Dim hRange As System.Drawing.StringFormat
        Dim i As Integer
        Dim l As Integer


        For nBlockCnt = 1 To szaResult.Length - 1
            oShape = New MapLine(szaResult(nBlockCnt))

            ' Example: fraddl 101, toaddl 199, fraddr 100, toaddr 198 gives "100-199". Val returns
            ' 0 for a non-numeric field, so a blank from-address wins the lower pick and gives a
            ' label such as "-199".
            szArray = oShape.Name.Split(New Char() {":"c})
            ' The label is the lower of the left/right from-addresses, then "-", then the higher
            ' of the left/right to-addresses. These comparisons are made on the numbers.
            szDisplay = CStr(IIf(Val(szArray(0)) < Val(szArray(2)), szArray(0), szArray(2))) & "-" & _
                        CStr(IIf(Val(szArray(1)) > Val(szArray(3)), szArray(1), szArray(3)))

            ' A new font and new brushes are made for each label and kept in its BlockLabels
            ' record rather than disposed here.
            oFont = New Font("Arial", 8, FontStyle.Bold)
            size = New SizeF(0, 0)
            b = New SizeF(100.0F, 200.0F)
            hRange = New System.Drawing.StringFormat
            oBlock = New BlockLabels()
            oBlock.text = szDisplay
            oBlock.font = oFont
            oBlock.brush = New Drawing.SolidBrush(Drawing.Color.Maroon)
            ' MeasureString returns the size of the text laid out in a 100 by 200 box, wrapping at
            ' 100 wide. i and l receive the number of characters fitted and lines filled.
            oBlock.rect = oGraphics.MeasureString(szDisplay, oFont, _
                            b, hRange, i, l)


            oBlock.fill = New Drawing.SolidBrush(Drawing.Color.White)
            ' Each label is anchored at the first center point of its road segment.
            oBlock.point = New MapPoint(oShape.Centers.Points(0), "")
            oBlock.line = oShape

            m_Blocks.Add(oBlock)

        Next
        oGraphics.Dispose()

        ' Refresh repaints the control. Anything drawn straight onto it above, such as the yellow
        ' circle, is not part of that repaint.
        Map.Refresh()

    End Sub

    ''' <summary>
    ''' Blinks m_FlashLn three times (250 ms drawn, 250 ms cleared, about 1.5 s in all), then
    ''' m_FlashPt three times (100 ms each, about 0.6 s). Each blink draws the path in cyan and then
    ''' calls Map.Refresh to erase it. Thread.Sleep runs on the calling thread, so the form does not
    ''' respond while the blinking runs.
    ''' </summary>
    Public Sub HighLight()
        Dim g As System.Drawing.Graphics

        g = Map.CreateGraphics

        ' Each path is skipped on its own when it is Nothing or holds no points.
        If Not m_FlashLn Is Nothing Then
            If m_FlashLn.PointCount > 0 Then
                Dim i As Integer

                Dim penFlash As New Pen(Color.Cyan, 4.0!)
                For i = 1 To 3
                    g.DrawPath(penFlash, m_FlashLn)
                    System.Threading.Thread.Sleep(250)
                    Me.Map.Refresh()
                    System.Threading.Thread.Sleep(250)
                Next i
                penFlash.Dispose()
            End If
        End If

        If Not m_FlashPt Is Nothing Then
            If m_FlashPt.PointCount > 0 Then
                Dim i As Integer

                Dim penFlash As New Pen(Color.Cyan, 3.0!)
                For i = 1 To 3
                    g.DrawPath(penFlash, m_FlashPt)
                    System.Threading.Thread.Sleep(100)
                    Me.Map.Refresh()
                    System.Threading.Thread.Sleep(100)
                Next i
                penFlash.Dispose()
            End If
        End If

        g.Dispose()
    End Sub

    ''' <summary>
    ''' A double-click ends whichever multi-click mode is active. Measure simply returns to Move.
    ''' PolygonDraw turns the pixel points in m_PolyWorkArea into a polygon, and PolygonDrawLines
    ''' turns them into a buffered line. Both drawing branches check the shape, ask for details in
    ''' QuickMapPolygonAdd, and add the results to m_Data.m_MemberPoly.
    ''' </summary>
    Private Sub Map_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map.DoubleClick
        ' This branch sets the mode to Move, so neither drawing branch below matches afterward.
        If m_FormMode = QuickMapMode.Measure Then
            m_Measure_LastLine.Clear()
            Map.Cursor = Cursors.NoMove2D
            m_FormMode = QuickMapMode.Move
            UpdateUI()
            Map.Refresh()
        End If

        If m_FormMode = QuickMapMode.PolygonDraw Then
            Dim oNewPoly As PolyMap.MapPoly
            Dim bufferedPolygon As PolyMap.MapPoly
            Dim fPolyArea As Double
            Dim frmAdd As QuickMapPolygonAdd
            Dim frmResult As System.Windows.Forms.DialogResult
            Dim oPolygonSelection As PolygonSelection = Nothing

            'clear the from/to line
            m_PolyLastLine.Clear()

            'force dongle refresh
            Me.Map.Refresh()

            'create geometry
            'compute new poly area
            'switch complexity, depending on how many points
            'entered
            Select Case m_PolyWorkArea.Count
                Case 1
                    ' One click gives a circle around the point. m_PolyWorkArea is a 1-based
                    ' Collection, hence Item(1). BufferDistance is divided by FEET_PER_MILE for
                    ' the buffer radius.
                    Dim oPoint1 As New PolyMap.MapPoint(CInt(m_PolyWorkArea.Item(1).x), CInt(m_PolyWorkArea.Item(1).y), m_MapCoords, "")

                    oNewPoly = oPoint1.Buffer(Me.BufferDistance / FEET_PER_MILE, True)
                    ' Simplify runs only above 0.001 square miles, so small shapes keep all their
                    ' buffer points.
                    If oNewPoly.AreaInMiles > 0.001 Then
                        'if area is reasonably large then simplify polygon
                        oNewPoly = oNewPoly.Simplify(0.000005)
                    End If

                ' Two clicks give a band buffered around the segment joining them, with the same
                ' converted distance.
                Case 2
                    Dim oPoint1 As New PolyMap.MapPoint(CInt(m_PolyWorkArea.Item(1).x), CInt(m_PolyWorkArea.Item(1).y), m_MapCoords, "")
                    Dim oPoint2 As New PolyMap.MapPoint(CInt(m_PolyWorkArea.Item(2).x), CInt(m_PolyWorkArea.Item(2).y), m_MapCoords, "")
                    Dim oLineSeg As PolyMap.MapLineSegment

                    oLineSeg = New PolyMap.MapLineSegment(oPoint1, oPoint2, "")
                    oNewPoly = New MapPoly(oLineSeg.Buffer(Me.BufferDistance / FEET_PER_MILE, True))
                    If oNewPoly.AreaInMiles > 0.001 Then
                        'if area is reasonably large then simplify polygon
                        oNewPoly = oNewPoly.Simplify(0.000005)
                    End If
                ' Three or more clicks are used in click order as the polygon outline. The Complex
                ' check runs after simplifying, so it tests the simplified outline.
                Case Is >= 3
                    'case 3 or more
                    '2nd create a polygon from the work area
                    Dim oMapPoints As New MapPoints
                    For Each sourcePoint As Drawing.Point In Me.m_PolyWorkArea
                        Dim oPoint As New PolyMap.MapPoint(sourcePoint.X, sourcePoint.Y, m_MapCoords, "")
                        oMapPoints.Add(oPoint)
                    Next

                    'convert mapPoints to polygon
                    oNewPoly = New PolyMap.MapPoly(New PolyMap.MapParts(oMapPoints, ""), "")
                    'if area is reasonably large then simplify polygon
                    If oNewPoly.AreaInMiles > 0.001 Then
                        oNewPoly = oNewPoly.Simplify(0.000005)
                    End If

                    If oNewPoly.Complex() Then
                        'returns true if any lines in poly cross each other
                        MsgBox("Cannot use complex polygons (lines cannot cross each other)!")
                        'renew the work area
                        Me.m_PolyWorkArea = New Collection
                        Me.Map.Refresh()
                        Exit Sub
                    End If

            End Select

            ' The area is taken after simplifying but before the small-area handling below.
            fPolyArea = oNewPoly.AreaInMiles()

            'if we are in OUPS then we are doing state block changes
            If m_Data.m_AppData.m_szCenterName <> "OUPS" Then
                ' Away from the OUPS center, a polygon under 0.005 square miles is grown by
                ' Buffer(0.04734848484848485, False) and simplified at 0.0002; if that throws, the
                ' drawing is discarded. At OUPS there is no buffering, and polygons under 0.00015
                ' square miles are rejected.
                If fPolyArea < 0.005 Then
                    bufferedPolygon = Nothing
                    Try
                        bufferedPolygon = oNewPoly.Buffer(0.04734848484848485, False).Simplify(0.0002)
                        oNewPoly = bufferedPolygon
                    Catch ex As Exception
                        MsgBox("Polygon too small.", MsgBoxStyle.Information)
                        Me.m_PolyWorkArea = New Collection
                        Me.m_FormMode = QuickMapMode.Move
                        SetMapCursorForCurrentMode()
                        UpdateUI()
                        Me.Map.Refresh()
                        Exit Sub
                    End Try
                End If
            Else
                If fPolyArea < 0.00015 Then
                    MsgBox("Polygon too small.", MsgBoxStyle.Information)
                    Me.m_PolyWorkArea = New Collection
                    Me.m_FormMode = QuickMapMode.Move
                    SetMapCursorForCurrentMode()
                    UpdateUI()
                    Me.Map.Refresh()
                    Exit Sub
                End If
            End If


            ' fPolyArea was taken before any small-area buffer, so the area shown is the drawn
            ' area while the point count is that of the polygon to be saved. 27878400 is 5280 *
            ' 5280, the square feet in a square mile.
            m_StatusBarPanel_Info.Text = "Area= " & Format(fPolyArea, "#0.000 sq mi  ") & Format((fPolyArea * 27878400.0#), "##,###,##0 sq ft") & "  (" & CStr(oNewPoly.ToMapPoints.Points.Length) & " pts)"

            'check to see if poly is inside of boundary
            If Not Me.m_Data.m_CountyPolygon.Intersects(oNewPoly) Then
                ' Intersects is tested rather than containment, so a polygon crossing the county
                ' line passes.
                MsgBox("Polygon is outside county!", MsgBoxStyle.Exclamation)
                Me.m_PolyWorkArea = New Collection
                Me.m_FormMode = QuickMapMode.Move
                SetMapCursorForCurrentMode()
                UpdateUI()
                Me.Map.Refresh()
                Exit Sub
            End If

            ' The dialog starts from the form's current default effective date, expire date and
            ' remarks. The loop below reads the dialog's name, dates and remark after
            ' frmAdd.Dispose has run.
            frmAdd = New QuickMapPolygonAdd()
            frmAdd.m_bNewPoly = True

            frmAdd.m_GS_EffectiveNow = Me.m_GS_EffectiveNow
            frmAdd.m_GS_New_EffectiveDate = Me.m_GS_New_EffectiveDate
            frmAdd.m_bGS_New_EffectiveDateIsNow = Me.m_bGS_New_EffectiveDateIsNow

            frmAdd.m_GS_New_ExpireDate = Me.m_GS_New_ExpireDate
            frmAdd.m_bGS_New_ExpireDateIsNever = Me.m_bGS_New_ExpireDateIsNever

            frmAdd.m_szDefaultRemarks = Me.m_szDefaultRemarks
            frmResult = frmAdd.ShowDialog(Me)
            frmAdd.Dispose()

            If frmResult = System.Windows.Forms.DialogResult.OK Then
                Dim oPolyList As New ArrayList
                ' Each polygon that PolygonInputGate puts into oPolyList becomes its own
                ' PolygonSelection, with a new ID from GetNewPolygonID and the dialog's shared
                ' name, dates and remark. If the list stays empty, nothing is added. The loop
                ' reuses the oNewPoly variable.
                PolygonInputGate(oNewPoly, oPolyList)

                For Each oNewPoly In oPolyList


                    oNewPoly.Pen = New Pen(Color.Blue, 3.0!)
                    oNewPoly.HatchBrush = _
                        New HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent20, _
                        Color.Blue, Color.Transparent)
                    oNewPoly.Name = frmAdd.m_szPolygonName

                    oPolygonSelection = New PolygonSelection
                    oPolygonSelection.m_nPolygonID = Me.GetNewPolygonID
                    oPolygonSelection.m_dtBirth = frmAdd.m_dtEffectiveDate
                    oPolygonSelection.m_dtDeath = frmAdd.m_dtExpireDate
                    oPolygonSelection.m_bModified = True
                    oPolygonSelection.m_bNewSelection = True
                    oPolygonSelection.m_Polygon = oNewPoly
                    oPolygonSelection.m_szRemark = frmAdd.m_szPolygonRemark


                    ' ComputeBoundingBox is called after m_Polygon is assigned, and before the
                    ' selection is stored under its ID.
                    oPolygonSelection.ComputeBoundingBox()

                    ' add it
                    m_Data.m_MemberPoly.Add( _
                        oPolygonSelection.m_nPolygonID, _
                        oPolygonSelection)
                Next
            End If

            'reset the map cursor
            Me.Map.Cursor = Cursors.NoMove2D
            ' Whatever the dialog result, the mode returns to Move and the clicked points are
            ' cleared.
            Me.m_FormMode = QuickMapMode.Move

            Me.m_PolyWorkArea = New Collection
            UpdateUI()
            Me.Map.Refresh()


            'end of non drawing line polygon state
        End If

        ' A line needs at least two points. With fewer, only a message is shown, and the mode and
        ' points are kept so clicking can go on.
        If m_FormMode = QuickMapMode.PolygonDrawLines Then
            If m_PolyWorkArea.Count < 2 Then
                MsgBox("More points are required.")
                Me.UpdateUI()
                Me.Map.Refresh()
                Exit Sub
            End If

            'create a map parts object
            Dim oMapParts As New PolyMap.MapPoints
            For Each sourcePoint As Drawing.Point In m_PolyWorkArea
                oMapParts.Add(New PolyMap.MapPoint(sourcePoint.X, sourcePoint.Y, Me.m_MapCoords, ""))
            Next

            'create a line object
            Dim oMapLine As PolyMap.MapLine = New PolyMap.MapLine(New PolyMap.MapParts(oMapParts, ""), "")

            'check for complexity
            If oMapLine.Complex() Then
                'returns true if any lines in poly cross each other
                MsgBox("Cannot use complex lines (lines cannot cross each other)!")
                'renew the work area
                Me.m_PolyWorkArea = New Collection
                Me.m_FormMode = QuickMapMode.Move
                SetMapCursorForCurrentMode()
                UpdateUI()
                Me.Map.Refresh()
                Exit Sub
            End If
            Dim oNewPoly As PolyMap.MapPoly
            'its not complex so convert it to a buffered polygon
            oNewPoly = oMapLine.Buffer(BufferDistance / FEET_PER_MILE, True).Simplify(0.0002)
            ' The line is buffered by BufferDistance in miles and simplified at 0.0002. A Nothing
            ' result exits with the mode and points left as they are.
            If oNewPoly Is Nothing Then
                Exit Sub
            End If

            Dim fPolyArea As Double

            ' This branch has no small-area check; the area is used only for the status text.
            fPolyArea = oNewPoly.AreaInMiles()

            'check to see if this doesn't intersect county polygon
            If Not Me.m_Data.m_CountyPolygon.Intersects(oNewPoly) Then
                MsgBox("Polygon is outside county!", MsgBoxStyle.Exclamation)
                Me.m_PolyWorkArea = New Collection
                Me.m_FormMode = QuickMapMode.Move
                SetMapCursorForCurrentMode()
                UpdateUI()
                Me.Map.Refresh()
                Exit Sub
            End If

            ' The area is shown to two decimals here, against three in the polygon branch.
            m_StatusBarPanel_Info.Text = "Area= " & Format(fPolyArea, "#0.00 sq mi  ") & Format((fPolyArea * 27878400.0#), "##,###,##0 sq ft") & "  (" & CStr(oNewPoly.ToMapPoints.Points.Length) & " pts)"

            Dim frmAdd As QuickMapPolygonAdd
            Dim frmResult As System.Windows.Forms.DialogResult
            Dim oPolygonSelection As PolygonSelection
            frmAdd = New QuickMapPolygonAdd()
            frmAdd.m_bNewPoly = True
            frmAdd.m_bAllowCancel = False

            frmAdd.m_GS_EffectiveNow = Me.m_GS_EffectiveNow
            frmAdd.m_GS_New_EffectiveDate = Me.m_GS_New_EffectiveDate
            frmAdd.m_bGS_New_EffectiveDateIsNow = Me.m_bGS_New_EffectiveDateIsNow

            frmAdd.m_GS_New_ExpireDate = Me.m_GS_New_ExpireDate
            frmAdd.m_bGS_New_ExpireDateIsNever = Me.m_bGS_New_ExpireDateIsNever

            frmAdd.m_szDefaultRemarks = Me.m_szDefaultRemarks
            frmResult = frmAdd.ShowDialog(Me)
            frmAdd.Dispose()

            ' The results are stored the same way as in the polygon branch: one new
            ' PolygonSelection per polygon from PolygonInputGate.
            If frmResult = System.Windows.Forms.DialogResult.OK Then
                Dim oPolyList As New ArrayList
                PolygonInputGate(oNewPoly, oPolyList)

                For Each oNewPoly In oPolyList


                    oNewPoly.Pen = New Pen(Color.Blue, 3.0!)
                    oNewPoly.HatchBrush = _
                        New HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent20, _
                        Color.Blue, Color.Transparent)
                    oNewPoly.Name = frmAdd.m_szPolygonName

                    oPolygonSelection = New PolygonSelection
                    oPolygonSelection.m_nPolygonID = Me.GetNewPolygonID
                    oPolygonSelection.m_dtBirth = frmAdd.m_dtEffectiveDate
                    oPolygonSelection.m_dtDeath = frmAdd.m_dtExpireDate
                    oPolygonSelection.m_bModified = True
                    oPolygonSelection.m_bNewSelection = True
                    oPolygonSelection.m_Polygon = oNewPoly
                    oPolygonSelection.m_szRemark = frmAdd.m_szPolygonRemark


                    oPolygonSelection.ComputeBoundingBox()

                    ' add it
                    m_Data.m_MemberPoly.Add( _
                        oPolygonSelection.m_nPolygonID, _
                        oPolygonSelection)
                Next
            End If

            'reset the map cursor
            Me.m_FormMode = QuickMapMode.Move
            ' The work area is not cleared in this branch; only the mode and cursor are reset.
            Me.SetMapCursorForCurrentMode()

            UpdateUI()
            Me.Map.Refresh()

            Exit Sub 'end of Drawing Line
        End If

    End Sub
End Class
