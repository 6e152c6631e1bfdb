' Event handlers for the form's map: a road-layer toggle, fading the map image, jumping to a quad
' by typed or selected name, checking an input polygon and splitting it into grid-cell pieces, and
' loading ortho imagery and its street overlay. The handlers share the form's state (m_MapCoords,
' m_nAltitude, m_Data, m_polyJumpToQuad, the ortho fields). Each view change ends in Map_Zoom or
' Map.Refresh so the map redraws from that state. Jumping sets the altitude before zooming,
' because Map_Zoom takes m_nAltitude as text.
Imports System.Runtime.InteropServices
Imports MemberPolyMaint.PolyMap

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form


#Region " Map Control Related Code "

    Private Sub CheckBox_AlternateRoadLayer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_AlternateRoadLayer.CheckedChanged
        ' With no image there is nothing to redraw. If the alternate streets layer has not been
        ' loaded, the map is fetched again at the current center and altitude; otherwise a repaint
        ' is enough.
        If Not Map.Image Is Nothing Then
            If m_OrthoStreetsNewStreetsLayer Is Nothing Then
                Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString, Map, m_MapCoords)
            Else
                Map.Refresh()
            End If
        End If
        UpdateUI()
    End Sub

    Private Sub btnFade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFade.Click
        ' The previous cursor is kept so it can be put back after the fade finishes.
        Dim crsOld As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Call FADE_IMAGE()
        Cursor.Current = crsOld
    End Sub

    Private Sub FADE_IMAGE()

        Dim thebitmap As Bitmap
        Dim rectangle As Rectangle
        Dim bitmapdata As Imaging.BitmapData
        Dim ptr As System.IntPtr
        Dim bytes As Integer
        Dim rgbValues() As Byte

        If Map.Image Is Nothing Then
            Exit Sub
        End If

        ' The edits go into a copy of the image; the PictureBox keeps showing the old image until
        ' the swap below.
        thebitmap = New Bitmap(Map.Image)
        rectangle = New Rectangle(0, 0, thebitmap.Width, thebitmap.Height)
        bitmapdata = thebitmap.LockBits(rectangle, Imaging.ImageLockMode.ReadWrite, thebitmap.PixelFormat)
        ptr = bitmapdata.Scan0
        ' The buffer length is four bytes per pixel, so a 100x50 bitmap gives 20000 bytes, with
        ' alpha at indices 3, 7, ... 19999.
        bytes = thebitmap.Width * thebitmap.Height * 4
        ReDim rgbValues(bytes - 1)
        Marshal.Copy(ptr, rgbValues, 0, bytes)

        'Adjust the alpha transparency
        Dim counter As Integer
        For counter = 3 To rgbValues.Length() - 1 Step 4
            ' Alpha 127 becomes 255 and every other value becomes 127, so on a fully opaque image
            ' each click switches between half-faded and opaque.
            If rgbValues(counter) = 127 Then
                rgbValues(counter) = 255
            Else
                rgbValues(counter) = 127
            End If
        Next

        'copy the RGB values back to the bitmap
        Marshal.Copy(rgbValues, 0, ptr, bytes)
        thebitmap.UnlockBits(bitmapdata)
        ' The new bitmap is assigned before the old image is disposed, so the control never holds
        ' a disposed image.
        Dim imgOld As Image = Map.Image
        Map.Image = thebitmap
        imgOld.Dispose()
    End Sub

    Friend Sub btnJumpToLorvemexQuad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpToLorvemexQuad.Click
        Dim quad As CLorvemexQuad = Nothing
        Dim poly As MapPoly
        Dim pt As MapPoint
        Dim lorvemexquad As CLorvemexQuad
        Dim szQuad As String
        Dim counter As Integer

        ' With nothing selected, the typed text is searched, trimmed and upper-cased.
        If ComboBoxLorvemexQuad.SelectedItem Is Nothing Then
            szQuad = ComboBoxLorvemexQuad.Text.Trim.ToUpper
            If szQuad.Length = 0 Then
                MsgBox("Please enter a quad name.", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' An exact match on m_szNumber is taken first; if several match, the last one wins.
            For Each lorvemexquad In m_Data.m_LORVEMEX_Quads
                If lorvemexquad.m_szNumber = szQuad Then
                    quad = lorvemexquad
                End If
            Next
            'now if we have enter text rather than a quad name
            'partially test for matches
            counter = 0
            ' Substring matches on the quad name replace the exact match, and only these are
            ' counted. The exact match survives only when no name contains the text. Typing "OAK"
            ' against "OAK HILL" and "OAKVILLE" gives a count of 2 and is rejected.
            For Each lorvemexquad In m_Data.m_LORVEMEX_Quads
                If lorvemexquad.m_szQuad.ToUpper.IndexOf(szQuad) >= 0 Then
                    quad = lorvemexquad
                    counter += 1
                End If
            Next
            If counter > 1 Then
                MsgBox("More than 1 quad matches, please narrow your search.", MsgBoxStyle.Information)
                Exit Sub
            End If

            If quad Is Nothing Then
                MsgBox("Quad not found!", MsgBoxStyle.Information)
                Exit Sub
            Else
                ' Selecting the quad found makes the next click take the SelectedItem branch
                ' directly.
                ComboBoxLorvemexQuad.SelectedItem = quad
            End If

        Else
            quad = DirectCast(ComboBoxLorvemexQuad.SelectedItem, CLorvemexQuad)
        End If


        poly = quad.m_poly

        pt = poly.Centroid
        ' The altitude comes from the quad polygon's extent and must be set before Map_Zoom reads
        ' m_nAltitude.
        SetCurrentAltitude(CInt(Global_Functions.AltitudeForPolygonExtent(poly)))

        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, pt.Y, pt.X, m_nAltitude.ToString, Map, m_MapCoords)

        ' The quad polygon is stored in form state before the repaint.
        m_polyJumpToQuad = quad.m_poly
        Map.Refresh()
        UpdateUI()

    End Sub

    Private Sub CheckBoxCountyQuads_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCountyQuads.CheckedChanged
        Map.Refresh()
    End Sub

#End Region

    Private Sub txtDefaultRemarks_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDefaultRemarks.KeyPress
        ' Apostrophe and semicolon keystrokes are swallowed, so they never reach the default
        ' remarks text.
        If e.KeyChar = "'" Or e.KeyChar = ";" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' thePoly is cleared first and left empty when the polygon is rejected. It gets the polygon
    ''' itself when it is small, or its grid-cell pieces that touch the county when it is large.
    ''' </summary>
    Friend Sub PolygonInputGate(ByRef poly As MapPoly, ByRef thePoly As ArrayList)
        Dim partCount As Integer
        Dim bUseTR As Boolean
        Dim extent As MapRect
        Dim grid As New MapGrid

        Dim partPoly As MapPoly

        Dim oldCur As Cursor

        ' A polygon is accepted only with 3 to 500 points, a nonzero area and no complexity.
        partCount = poly.ToMapPoints.Count
        bUseTR = True
        thePoly.Clear()

        If partCount < 3 Then
            MsgBox("Polygon has less than 3 points", MsgBoxStyle.Information)
            Exit Sub
        ElseIf partCount > 500 Then
            MsgBox("Polygon has more than 500 points", MsgBoxStyle.Information)
            Exit Sub
        End If

        If poly.Area = 0 Then
            MsgBox("Polygon has no area", MsgBoxStyle.Information)
            Exit Sub
        ElseIf poly.Complex() Then
            MsgBox("Polygon is complex", MsgBoxStyle.Information)
            Exit Sub
        ElseIf poly.Extent.Height > 0.01668 Or poly.Extent.Width > 0.01668 Then
            bUseTR = False
        End If

        If bUseTR Then
            thePoly.Add(poly)
        Else

            oldCur = Cursor
            Cursor = Cursors.WaitCursor

            Dim lat As Double = 0
            Dim lat_max As Double = 0
            Dim lon As Double = 0
            Dim lon_max As Double = 0
            Dim x_count As Integer = 0
            Dim y_count As Integer = 0

            extent = poly.Extent
            lon = extent.Left
            lon_max = extent.Right
            lat = extent.Bottom
            lat_max = extent.Top

            ' Grid numbers differ by 86400 per row and by 1 per column. If the top-left cell is
            ' the bottom-left cell plus 2*86400, y_count is 2, and the inclusive loops visit 3
            ' rows.
            y_count = (grid.Get_Grid(lon, lat_max) - grid.Get_Grid(lon, lat)) / 86400
            x_count = grid.Get_Grid(lon_max, lat) - grid.Get_Grid(lon, lat)
            Dim lat_long As Object
            Dim gridCell As Object
            lat_long = grid.Get_Grid(lon, lat) ' bottem left corner
            Dim nTotalGradsToProcess As Integer = (y_count + 1) * (x_count + 1)

            Dim bSomethingWasFound As Boolean = False

            For y As Integer = 0 To y_count
                For x As Integer = 0 To x_count
                    ' Cell number = bottom-left cell + y rows * 86400 + x columns.
                    gridCell = lat_long + y * 86400 + x
                    partPoly = grid.Get_Grid_Polygon(CInt(gridCell))
                    Dim theIsect As MapPoly
                    ' A Nothing intersection is skipped. Otherwise every part becomes its own
                    ' MapPoly.
                    theIsect = poly.Intersection(partPoly)
                    If theIsect Is Nothing Then
                        'was an error on the VB code side
                    Else
                        Dim partCounter As Integer = 0
                        For Each thePolyPoints As MapPoints In theIsect.Parts.Part
                            Dim iP As MapPoly
                            ' The part's text is rebuilt with ":" replaced by "," so the MapPoly
                            ' constructor can parse it.
                            iP = New MapPoly(thePolyPoints.ToString.Replace(":", ","), "")
                            ' Pieces that do not intersect the county polygon are dropped.
                            If m_Data.m_CountyPolygon.Intersects(iP) Then
                                thePoly.Add(iP)
                                bSomethingWasFound = True
                            End If
                        Next

                    End If
                Next
            Next

            ' The cursor is restored once every cell has been processed.
            Cursor = oldCur
            Exit Sub

        End If
    End Sub

#Region " Imagery "

    Private Sub btnImageShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageShow.Click
        ' Ortho images load only at altitudes from 1 to 5000.
        If m_nAltitude > 5000 Or m_nAltitude <= 0 Then
            MsgBox("Must be at map zoom level 5 or lower to display orthos", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Not DisplayOrthoWarning() Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        Try
            ' Any failure while loading is reported as imagery being unavailable, and the cursor
            ' is reset first.
            m_Data.m_AppData.m_Newtin.QuickMrSidZoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString, Map, m_OrthoCoords, m_OrthoImage)
            m_VginOrtho = False
            ' The street overlay is fetched when requested. Otherwise any old overlay is disposed
            ' and cleared so a stale one is not drawn.
            If cbOrthoStreets.Checked Then
                GetOrthoStreets()
            Else
                If Not m_OrthoStreets Is Nothing Then m_OrthoStreets.Dispose()
                m_OrthoStreets = Nothing
            End If
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox("Map images are not available for this county!")
            Exit Sub
        End Try
        Cursor = Cursors.Default
        ' The altitude at which the ortho was taken is recorded.
        m_OrthoZoom = m_nAltitude
        ' A slider at 0 is raised to 10, shown as "1.0", so the new image is visible.
        If tbImageTransparency.Value = 0 Then
            tbImageTransparency.Value = 10
            txtImageTransparency.Text = "1.0"
        End If
        Map.Refresh()
    End Sub

    Private Sub cbOrthoStreets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOrthoStreets.CheckedChanged
        ' Streets are fetched only when an altitude is set and none are loaded yet. Unchecking
        ' keeps the loaded overlay and just repaints.
        If m_nAltitude > 0 Then
            If cbOrthoStreets.Checked And m_OrthoStreets Is Nothing Then
                GetOrthoStreets()
            End If
        End If

        Map.Refresh()
    End Sub

#End Region

End Class
