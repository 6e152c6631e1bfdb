' Event handlers of the polygon editing form that move the map view and toggle overlays: jumping
' to a county grid or member polygon found by name or polygon ID, stepping the zoom, starting the
' three polygon drawing modes and loading TR and TRS shape overlays through a remote command. The
' jump handlers share one path: find a polygon in m_Data, take its centroid, clamp the altitude,
' call Map_Zoom with the shared m_MapCoords, store a marker point and repaint. A timer renews the
' county lock and, when renewal fails outside posting, reverts changes and closes the form.
' Database_Load_PolySelection builds one PolygonSelection from database rows for the test button.
Option Strict Off
Option Explicit On

Partial Public Class QuickMapPolyEdit
	Inherits System.Windows.Forms.Form
	
  ''' <summary>
  ''' Resets the jump marker to an empty MapPoint but keeps the typed latitude and longitude, unlike
  ''' the Remove handler below.
  ''' </summary>
  Private Sub btnJumpToLatLongClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnJumpToLatLongClear.Click
    m_ptJumpToLatLong = New PolyMap.MapPoint()
    Map.Refresh()
  End Sub

  Private Sub btnJumpToLatLongRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnJumpToLatLongRemove.Click
    ' Clears the text boxes as well, so nothing of the last jump remains.
    txtJumpToLat.Text = ""
    txtJumpToLong.Text = ""
    m_ptJumpToLatLong = New PolyMap.MapPoint()
    Map.Refresh()
  End Sub

  ''' <summary>
  ''' The three drawing buttons differ only in the mode set; each discards any partly built polygon
  ''' in m_PolyWorkArea and clears m_bDrawing so the next mouse input starts a new shape, then
  ''' updates cursor, UI and map in that order.
  ''' </summary>
  Private Sub btnPolyAddDraw_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPolyAddDraw.Click
    m_FormMode = QuickMapMode.PolygonDrawFreehand
    m_PolyWorkArea = New Collection
    m_bDrawing = False
    SetMapCursorForCurrentMode()
    UpdateUI()
    Map.Refresh()
  End Sub

  Private Sub btnPolyAddLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPolyAddLine.Click
    m_FormMode = QuickMapMode.PolygonDrawLines
    m_PolyWorkArea = New Collection
    m_bDrawing = False
    SetMapCursorForCurrentMode()
    UpdateUI()
    Map.Refresh()
  End Sub

  Private Sub btnPolyAddDrawLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPolyAddDrawLine.Click
    m_FormMode = QuickMapMode.PolygonDrawLinesFreehand
    m_PolyWorkArea = New Collection
    m_bDrawing = False
    SetMapCursorForCurrentMode()
    UpdateUI()
    Map.Refresh()
  End Sub

  Private Sub btnJumpToGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnJumpToGrid.Click
    Dim bFound As Boolean = False
    Dim poly As PolyMap.MapPoly = Nothing
    ' Input is trimmed and uppercased but poly.Name is compared as stored, so only grids whose
    ' names are held in uppercase can match.
    Dim nameSearch As String = txtJumpToGrid.Text.ToUpper.Trim
    Dim current As DictionaryEntry
    ' Linear scan of the grid table; Hashtable order is not defined, so if names repeat, whichever
    ' entry is met first wins.
    For Each current In m_Data.m_CountyGrids
      poly = CType(current.Value, PolyMap.MapPoly)
      If (poly.Name = nameSearch) Then
        bFound = True
        Exit For
      End If
    Next
    If Not bFound Then
      MsgBox(String.Format("Grid {0} Not Found In County Grid List", nameSearch), MsgBoxStyle.Information)
      Exit Sub
    End If

    Dim center As PolyMap.MapPoint = poly.Centroid()
    ' Altitudes from 900 to 3000 are kept and any other value is reset to 3000, e.g. 5000 becomes
    ' 3000 while 2000 stays; Map_Zoom below reads m_nAltitude after this step.
    If (m_nAltitude > 3000) Or (m_nAltitude < 900) Then SetCurrentAltitude(3000)

    ' Centroid X is longitude and Y is latitude; Map_Zoom takes latitude first while the MapPoint
    ' constructor takes longitude first.
    Dim nLat As Double = center.Y
    Dim nLong As Double = center.X
    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, nLat, nLong, m_nAltitude.ToString, Map, m_MapCoords)

    m_ptJumpToGrid = New PolyMap.MapPoint(nLong, nLat, "JumpToGrid")
    ' Writes back the normalized text so the box shows exactly what was searched.
    txtJumpToGrid.Text = nameSearch
    Map.Refresh()
  End Sub

  Private Sub btnJumpToPolyByName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnJumpToPolyByName.Click
    Dim bFound As Boolean = False
    Dim listSelections As New Collection
    Dim poly As PolyMap.MapPoly = Nothing
    Dim nameSearch As String = txtJumpToPolyByName.Text.ToUpper.Trim
    If (nameSearch.Length = 0) Then
      MsgBox("Polygon Name Not Specified!", MsgBoxStyle.Information)
      Exit Sub
    End If

    Dim current As DictionaryEntry
    Dim ps As PolygonSelection
    For Each current In m_Data.m_MemberPoly
      ps = CType(current.Value, PolygonSelection)
      poly = ps.m_Polygon
      ' Unnamed polygons are skipped; both sides are uppercased, so this match ignores case.
      If ((poly.Name IsNot Nothing) AndAlso (poly.Name.ToUpper = nameSearch)) Then
        listSelections.Add(ps)
      End If
    Next
    If (listSelections.Count = 0) Then
      MsgBox(String.Format("No Polygons Found Matching Name '{0}'", nameSearch), MsgBoxStyle.Information)
      Exit Sub
    End If
    Dim jumpPoly As PolygonSelection
    ' Several matches go to a selection dialog; Cancel leaves the view unchanged.
    If (listSelections.Count > 1) Then
      Dim dlg As New QuickMapJumpToPolySelect()
      dlg.m_PolygonSelections = listSelections
      Dim dlgResult As DialogResult
      dlgResult = dlg.ShowDialog(Me)
      If (dlgResult = Windows.Forms.DialogResult.Cancel) Then
        Exit Sub
      End If
      ' m_nSelectedIndex is used directly as an index into a VB Collection, whose indexes start at
      ' 1.
      jumpPoly = CType(listSelections(dlg.m_nSelectedIndex), PolygonSelection)
    Else
      ' Single match: Collection indexes start at 1.
      jumpPoly = CType(listSelections(1), PolygonSelection)
    End If
    poly = jumpPoly.m_Polygon
    Dim center As PolyMap.MapPoint = poly.Centroid()
    If (m_nAltitude > 3000) Or (m_nAltitude < 900) Then SetCurrentAltitude(3000)

    Dim nLat As Double = center.Y
    Dim nLong As Double = center.X
    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, nLat, nLong, m_nAltitude.ToString, Map, m_MapCoords)

    m_ptJumpToPoly = New PolyMap.MapPoint(nLong, nLat, "JumpToPoly")
    txtJumpToPolyByName.Text = nameSearch
    Map.Refresh()
  End Sub

  Private Sub btnJumpToPolyByPID_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnJumpToPolyByPID.Click
    Dim bFound As Boolean = False
    Dim listSelections As New Collection
    Dim ps As PolygonSelection = Nothing
    Dim poly As PolyMap.MapPoly = Nothing
    ' IsNumeric accepts text such as '12.7' or '1e10'; Val then CInt turns '12.7' into 13, and a
    ' value beyond Integer range makes CInt throw, which is caught below.
    If Not IsNumeric(txtJumpToPolyByPID.Text) Then
      MsgBox("Invalid Polygon ID (PID) Specified [Not Numeric]", MsgBoxStyle.Information)
      Exit Sub
    End If
    Dim polyIDSearch As Integer
    Try
      polyIDSearch = CInt(Val(txtJumpToPolyByPID.Text))
    Catch ex As Exception
      MsgBox("Invalid Polygon ID (PID) Specified", MsgBoxStyle.Information)
      Exit Sub
    End Try
    Dim current As DictionaryEntry
    Dim jumpPoly As PolygonSelection
    ' Takes the first selection carrying the ID; Exit For leaves ps set to it.
    For Each current In m_Data.m_MemberPoly
      jumpPoly = CType(current.Value, PolygonSelection)
      If (jumpPoly.m_nPolygonID = polyIDSearch) Then
        ps = jumpPoly
        Exit For
      End If
    Next
    If (ps Is Nothing) Then
      MsgBox(String.Format("No Polygons Found With Polygon ID (PID) '{0}'", polyIDSearch.ToString), MsgBoxStyle.Information)
      Exit Sub
    End If
    poly = ps.m_Polygon
    Dim center As PolyMap.MapPoint = poly.Centroid()
    If (m_nAltitude > 3000) Or (m_nAltitude < 900) Then SetCurrentAltitude(3000)

    Dim nLat As Double = center.Y
    Dim nLong As Double = center.X
    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, nLat, nLong, m_nAltitude.ToString, Map, m_MapCoords)

    m_ptJumpToPoly = New PolyMap.MapPoint(nLong, nLat, "JumpToPoly")
    ' Shows the converted integer, e.g. '12.7' is rewritten as '13'.
    txtJumpToPolyByPID.Text = polyIDSearch.ToString
    Map.Refresh()
  End Sub

  Private Sub Timer_LockRefresh_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer_LockRefresh.Tick
    ' Read-only sessions skip lock renewal entirely.
    If m_bReadOnly Then Exit Sub
    Dim nTries As Integer = 0
    Dim bSuccess As Boolean = False
    Dim szError As String
    ' Up to three immediate attempts; szError holds the message from the last failed one.
    For nTries = 1 To 3
      If m_Data.m_AppData.m_Lanletra.Lock_Refresh(m_szLockString, szError) Then
        bSuccess = True
        Exit For
      End If
    Next
    If (Not bSuccess) Then
      If (Not m_bPosting) Then
        MsgBox("Error Locking County:" & vbCrLf & vbCrLf & szError & vbCrLf & vbCrLf & "Member Grid Maintenance Must Shut Down", MsgBoxStyle.Critical)
        ' Changes are reverted before Close, so nothing unsaved outlives the lost lock.
        RevertChanges()
        Me.Close()
      Else
        'SHOW NO ERRORS, WE'RE IN THE PROCESS OF FINISHING AN UPDATE (WHICH WILL LIKELY BREAK THIS LOCK-EXTENSION)
      End If
      Exit Sub
    End If
  End Sub

  Private Sub CheckBox_HideExpired_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox_HideExpired.CheckedChanged
    Map.Refresh()
  End Sub

  Private Sub btnViewCGridIntersects_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewCGridIntersects.Click
    ' Keyed by grid name, so each intersecting grid appears once in the count and the file.
    Dim hs As New Hashtable(512)
    ' One timestamp for the whole scan, so every member polygon is tested for being alive at the
    ' same moment.
    Dim dtNow As Date = Now
    Dim current As DictionaryEntry
    Dim current2 As DictionaryEntry
    Dim poly As PolyMap.MapPoly = Nothing
    Dim ps As PolygonSelection
    Me.Cursor = Cursors.WaitCursor
    For Each current In m_Data.m_CountyGrids
      poly = CType(current.Value, PolyMap.MapPoly)
      ' Stops at the first live member polygon that intersects this grid; Hashtable.Add raises an
      ' exception if a grid with the same name was already added.
      For Each current2 In m_Data.m_MemberPoly
        ps = CType(current2.Value, PolygonSelection)
        If (ps.IsAlive(dtNow)) Then
          If (poly.Intersects(ps.m_Polygon)) Then
            hs.Add(poly.Name, poly)
            Exit For
          End If
        End If
      Next
    Next
    Me.Cursor = Cursors.Default
    Dim szOutput As String = String.Format("Active Polygons intersect with {0} county grids.", hs.Count)
    MsgBox(szOutput, MsgBoxStyle.Information)

    Try
      ' Overwrites the file with one grid name per line; write errors are shown in a message box
      ' rather than raised.
      Using sw As New System.IO.StreamWriter("C:\GRIDS.TXT", False)
        For Each current In hs
          poly = CType(current.Value, PolyMap.MapPoly)
          sw.WriteLine(poly.Name)
        Next
      End Using
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try

  End Sub

  Private Sub btnZoomIN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnZoomIN.Click
    Dim nAlt As Integer = m_nAltitude
    ' At or below 1000 the altitude halves; up to 5000 it drops to the next lower multiple of
    ' 1000; above 5000 it drops by 1000 but not below 5000. Examples: 800 gives 400, 3500 gives
    ' 3000, 3000 gives 2000, 5500 gives 5000, 7000 gives 6000.
    If (nAlt <= 1000) Then
      nAlt = CInt(nAlt / 2)
    ElseIf (nAlt <= 5000) Then
      If ((nAlt Mod 1000) > 0) Then
        'ROUND DOWN TO NEAREST 1000
        nAlt = nAlt - (nAlt Mod 1000)
      Else
        nAlt = nAlt - 1000
      End If
    Else
      nAlt = nAlt - 1000
      If (nAlt < 5000) Then nAlt = 5000
    End If
    ' Results under 250 are refused and the view stays, e.g. 400 would give 200.
    If (nAlt < 250) Then
      Exit Sub
    End If
    SetCurrentAltitude(nAlt)
    ' Recenters on the middle of the current view, Top minus half the Height for latitude and Left
    ' plus half the Width for longitude, so only the altitude changes.
    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - m_MapCoords.Height / 2, m_MapCoords.Left + m_MapCoords.Width / 2, m_nAltitude.ToString, Map, m_MapCoords)
    Map.Refresh()
    UpdateUI()
  End Sub

  Private Sub btnZoomOUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnZoomOUT.Click
    Dim nAlt As Integer = m_nAltitude
    ' Rounds down to a multiple of 1000 and adds 1000: 3500 gives 4000, 3000 gives 4000, 400 gives
    ' 1000. No upper limit is applied here.
    nAlt = (nAlt - (nAlt Mod 1000)) + 1000
    SetCurrentAltitude(nAlt)
    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - m_MapCoords.Height / 2, m_MapCoords.Left + m_MapCoords.Width / 2, m_nAltitude.ToString, Map, m_MapCoords)
    Map.Refresh()
    UpdateUI()
  End Sub

  Private Sub btnTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTest.Click
    Try
      ' Integer.Parse errors and any exception raised inside the test routine land in the Catch
      ' below.
      Dim nPID As Integer = Integer.Parse(InputBox("Enter Polygon ID", "INPUT"))
      btnTest_TEST_POLY(nPID)
    Catch ex As Exception
      MsgBox("Error:" & vbCrLf & vbCrLf & ex.Message)
    End Try
  End Sub


  Private Sub btnTest_TEST_POLY(ByVal nPolygonID As Integer)
    Dim ps As PolygonSelection
    ps = Database_Load_PolySelection(nPolygonID)

    Dim szMember As String
    Dim g As New System.Text.StringBuilder(1024)
    ps.GetGridData(g)
    szMember = g.ToString

    ' GetGridData fills the builder with comma-separated grid IDs; each is parsed, its polygon
    ' fetched from a MapGrid and intersected with the selection polygon.
    Dim szCols() As String = szMember.Split(New Char() {","c})
    Dim member As New PolyMap.MapGrid
    Dim szCol As String
    Dim nID As Integer
    Dim gp As PolyMap.MapPoly
    Dim gpIntersection As PolyMap.MapPoly
    Dim dNewTotalArea As Double

    For Each szCol In szCols
      nID = Integer.Parse(szCol)
      gp = member.Get_Grid_Polygon(nID)
      gpIntersection = ps.m_Polygon.Intersection(gp)
      dNewTotalArea = gpIntersection.Area
    Next

    Exit Sub
  End Sub


  Public Function Database_Load_PolySelection(ByVal nPolygonID As Integer) As PolygonSelection
    ' The LEFT OUTER JOIN returns one row per vertex row, ordered by sequence, and still one row
    ' with null vertex columns when a polygon has no vertices; the integer ID is formatted
    ' straight into the SQL text.
    Dim szQuery As String = String.Format("SELECT SH.[polygon_id], SH.[lat_min], SH.[long_min], SH.[lat_max], SH.[long_max], SH.[sequence_count], SH.[member_id], SH.[st], SH.[co], SH.[name], SH.[remark], SH.[birth], SH.[death], V.[sequence], V.lat1, V.long1, V.lat2, V.long2, V.lat3, V.long3, V.lat4, V.long4, V.lat5, V.long5, V.lat6, V.long6, V.lat7, V.long7, V.lat8, V.long8, V.lat9, V.long9 FROM [Shapes] SH WITH (NOLOCK, INDEX(member_id)) LEFT OUTER JOIN [Shape_Vertices] V WITH (NOLOCK, INDEX(polygon_id)) ON SH.[polygon_id] = V.[polygon_id] WHERE SH.[polygon_id] = {0} ORDER BY V.[sequence]", nPolygonID)
    Dim ds As System.Data.DataSet
    ' A Nothing result or a DataSet without tables shows a critical message and returns Nothing,
    ' so callers must check for Nothing.
    ds = m_Data.m_AppData.m_Lanletra.GetSqlDs(szQuery, True)
    Dim szError As String
    If (ds Is Nothing) Then
      szError = "Error Loading Member Polygon Selections [1]"
      MsgBox(szError, MsgBoxStyle.Critical)
      Return Nothing
    End If
    If (ds.Tables.Count = 0) Then
      szError = "Error Loading Member Polygon Selections [2]"
      MsgBox(szError, MsgBoxStyle.Critical)
      Return Nothing
    End If

    ' If the query returns no rows the loop never runs and Nothing is returned without any
    ' message.
    Dim polySel As PolygonSelection = Nothing
    Dim drV As System.Data.DataRow = Nothing

    Dim bFirst As Boolean = True
    For Each drV In ds.Tables(0).Rows
      ' Header fields come from the first row only; later rows repeat them and only contribute
      ' vertices.
      If (bFirst) Then
        polySel = New PolygonSelection
        polySel.m_nPolygonID = nPolygonID
        polySel.m_nLatMin = CDbl(drV("lat_min"))
        polySel.m_nLongMin = CDbl(drV("long_min"))
        polySel.m_nLatMax = CDbl(drV("lat_max"))
        polySel.m_nLongMax = CDbl(drV("long_max"))

        polySel.m_szRemark = CStr(drV("remark"))
        polySel.m_dtBirth = CDate(drV("birth"))
        polySel.m_dtDeath = CDate(drV("death"))


        polySel.m_Polygon = New PolyMap.MapPoly
        polySel.m_Polygon.Name = CStr(drV("name"))
        polySel.m_Polygon.Pen = Pens.Red
        polySel.m_Polygon.Parts = New PolyMap.MapParts
        ' Every vertex from every row is appended to this single part, Part(0), in sequence order.
        polySel.m_Polygon.Parts.Add(New PolyMap.MapPoints)
        bFirst = False
      End If

      Dim nDataRowIteration As Integer

      ' A one-pass loop so Exit For can stop reading this row at the first missing or rejected
      ' vertex pair; later rows are still read.
      For nDataRowIteration = 1 To 1
        Dim latP, longP As Double
        If (IsDBNull(drV("lat1")) Or IsDBNull(drV("long1"))) Then Exit For
        latP = CDbl(drV("lat1"))
        longP = CDbl(drV("long1"))
        ' A pair with latitude below 1 or longitude above -1 ends the row, e.g. (0, 0) or any
        ' positive longitude, so only points with latitude of at least 1 and longitude of at most
        ' -1 are kept.
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat2")) Or IsDBNull(drV("long2"))) Then Exit For
        latP = CDbl(drV("lat2"))
        longP = CDbl(drV("long2"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat3")) Or IsDBNull(drV("long3"))) Then Exit For
        latP = CDbl(drV("lat3"))
        longP = CDbl(drV("long3"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat4")) Or IsDBNull(drV("long4"))) Then Exit For
        latP = CDbl(drV("lat4"))
        longP = CDbl(drV("long4"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat5")) Or IsDBNull(drV("long5"))) Then Exit For
        latP = CDbl(drV("lat5"))
        longP = CDbl(drV("long5"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat6")) Or IsDBNull(drV("long6"))) Then Exit For
        latP = CDbl(drV("lat6"))
        longP = CDbl(drV("long6"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat7")) Or IsDBNull(drV("long7"))) Then Exit For
        latP = CDbl(drV("lat7"))
        longP = CDbl(drV("long7"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat8")) Or IsDBNull(drV("long8"))) Then Exit For
        latP = CDbl(drV("lat8"))
        longP = CDbl(drV("long8"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

        If (IsDBNull(drV("lat9")) Or IsDBNull(drV("long9"))) Then Exit For
        latP = CDbl(drV("lat9"))
        longP = CDbl(drV("long9"))
        If (latP < 1 Or longP > -1) Then Exit For
        polySel.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(longP, latP, ""))

      Next
    Next
    Return polySel
  End Function

  Private Sub btnViewTR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewTR.Click
    ' Toggle: if TR shapes are shown, the button clears them instead of loading.
    If (m_TR.Count > 0) Then
      m_TR = New ArrayList
      Map.Refresh()
      Exit Sub
    End If
    If (m_nAltitude > 25000) Then
      MsgBox("Must be at map zoom 25000 or lower to display TR", MsgBoxStyle.Exclamation)
      Exit Sub
    End If
    ' Sends the view bounds as Top;Bottom;Left;Right in a semicolon-delimited command; the reply
    ' must start with OK, and every later field is one polygon text passed to the MapPoly
    ' constructor.
    Dim szCmd As String = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;getshapes;" & m_Data.m_szState & ";all;UT_TR.shp;name;;" & m_MapCoords.Top & ";" & m_MapCoords.Bottom & ";" & m_MapCoords.Left & ";" & m_MapCoords.Right & ";False", True)
    Dim szCmds() As String = szCmd.Split(";"c)
    If ((szCmds.Length <= 1) OrElse (szCmds(0) <> "OK") OrElse (szCmds(1).Trim.Length <= 0)) Then
      MsgBox("No TRS found in the current view!")
      Exit Sub
    End If
    m_TR = New ArrayList
    For nCnt As Integer = 1 To szCmds.Length - 1
      Dim p As New PolyMap.MapPoly(szCmds(nCnt))
      p.Pen = New Pen(Color.Yellow, 3)
      m_TR.Add(p)
    Next
    Map.Refresh()
  End Sub


  Private Sub btnViewTRS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewTRS.Click
    ' Same toggle as TR, but with a 10000 altitude limit, its own shape file and pen colour.
    If (m_TRS.Count > 0) Then
      m_TRS = New ArrayList
      Map.Refresh()
      Exit Sub
    End If
    If (m_nAltitude > 10000) Then
      MsgBox("Must be at map zoom 10000 or lower to display TRS", MsgBoxStyle.Exclamation)
      Exit Sub
    End If
    Dim szCmd As String = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;getshapes;" & m_Data.m_szState & ";all;UT_TRS.shp;name;;" & m_MapCoords.Top & ";" & m_MapCoords.Bottom & ";" & m_MapCoords.Left & ";" & m_MapCoords.Right & ";False", True)
    Dim szCmds() As String = szCmd.Split(";"c)
    If ((szCmds.Length <= 1) OrElse (szCmds(0) <> "OK") OrElse (szCmds(1).Trim.Length <= 0)) Then
      MsgBox("No TRS found in the current view!")
      Exit Sub
    End If
    m_TRS = New ArrayList
    For nCnt As Integer = 1 To szCmds.Length - 1
      Dim p As New PolyMap.MapPoly(szCmds(nCnt))
      p.Pen = New Pen(Color.MediumOrchid, 3)
      m_TRS.Add(p)
    Next
    Map.Refresh()
  End Sub

  Private Sub btnManagePolygons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnManagePolygons.Click
    ' The dialog receives the same m_Data object, so after it closes the map and UI are redrawn
    ' from whatever state it left there.
    Dim dlg As New FormPolygonManage()
    dlg.m_Data = m_Data
    dlg.m_GS_EffectiveNow = m_GS_EffectiveNow
    dlg.ShowDialog(Me)
    dlg.Dispose()
    Map.Refresh()
    UpdateUI()
  End Sub

End Class
