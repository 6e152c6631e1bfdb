' Sets up the polygon editor form when it loads, and fetches map images from the server with a
' retry prompt. The Load handler builds the cursors, pens and hatch brushes the form keeps in
' fields, adds status bar panels, titles the form, and shows, hides or enables controls from flags
' in m_Data and m_AppData such as read-only mode, state, migration county and ortho support. It
' ends by setting the altitude, calling Map_Zoom for the whole county, refreshing, calling
' UpdateUI and only then setting m_bFormLoadFinished. Map_Zoom wraps m_Newtin.QuickMapZoom, swaps
' the alternate street layer and loops while the user picks Retry.
Imports MemberPolyMaint.PolyMap
Imports System.Drawing.Drawing2D

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads; every field built here is read later by the drawing and mode
    ''' code, so this must complete before the map is painted or a mode is chosen.
    ''' </summary>
    Private Sub QuickMapPolyEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnTest.Enabled = False
        btnTest.Visible = False

        ' Shows the map server as host and port joined by a colon, taken from the m_Newtin object
        ' that Map_Zoom later uses to fetch images.
        lblServer.Text = String.Format("{0}:{1}", m_Data.m_AppData.m_Newtin.web_host, m_Data.m_AppData.m_Newtin.web_port)

        '/////////////////////////////////////////////////////////////
        '// setup cursors for every mode...
        m_Cursor_Move = Cursors.NoMove2D
        ' Each custom cursor is loaded from a resource embedded in the assembly and looked up by
        ' the form's own type, so the .cur file names must match the embedded resource names.
        m_Cursor_ZoomIn = New Cursor(Me.GetType(), "curZoomIn.cur")
        m_Cursor_ZoomOut = New Cursor(Me.GetType(), "curZoomOut.cur")
        m_Cursor_Identify = New Cursor(Me.GetType(), "curNear.cur")
        m_Cursor_IdentifyPlace = New Cursor(Me.GetType(), "curPlace.cur")
        m_Cursor_Bullseye = New Cursor(Me.GetType(), "curBullsEye.cur")
        m_Cursor_Measure = New Cursor(Me.GetType(), "curDistance.cur")
        m_Cursor_GS_Add = New Cursor(Me.GetType(), "curGridAdd.cur")
        m_Cursor_GS_Del = New Cursor(Me.GetType(), "curGridDel.cur")
        m_Cursor_GS_ModRemarks = New Cursor(Me.GetType(), "curGridRemarks.cur")
        m_Cursor_GS_Copy = New Cursor(Me.GetType(), "curGridCopy.cur")
        m_Cursor_GS_Undo = New Cursor(Me.GetType(), "curGridUndo.cur")
        m_Cursor_PolygonDraw = New Cursor(Me.GetType(), "curPolygon.cur")
        m_Cursor_PolygonDrawCircle = New Cursor(Me.GetType(), "curPolyCircle.cur")
        m_Cursor_PolygonDrawLine = New Cursor(Me.GetType(), "curPolyLine.cur")
        m_Cursor_PolygonSelect = New Cursor(Me.GetType(), "curPolygonSelect.cur")
        m_Cursor_PolygonEdit = New Cursor(Me.GetType(), "curPolygonEdit.cur")
        m_Cursor_Poly_Del = New Cursor(Me.GetType(), "curPolygonDel.cur")
        m_Cursor_Poly_ModRemarks = New Cursor(Me.GetType(), "curPolyRemarks.cur")
        m_Cursor_Poly_Undo = New Cursor(Me.GetType(), "curPolyUndo.cur")
        m_Cursor_Poly_Copy = New Cursor(Me.GetType(), "curPolyCopy.cur")
        m_Cursor_Poly_Modify = New Cursor(Me.GetType(), "curPolyModify.cur")
        m_Cursor_PDraw = New Cursor(Me.GetType(), "curPDraw.cur")
        m_Cursor_LDraw = New Cursor(Me.GetType(), "curLDraw.cur")

        ' The flag cursor is built with the others so that switching into flag mode only has to
        ' assign a field.
        m_Cursor_FlagAdd = New Cursor(Me.GetType(), "curFlagAdd.cur")

        '/////////////////////////////////////////////////////////////
        '// pens used for drawing...
        m_Pen_CountyGrids = New Pen(Color.DarkGreen, 1.0F)
        ' County quads use a thicker orange line so they stand apart from the thinner dark green
        ' county grid lines.
        m_Pen_CountyQuads = New Pen(Color.Orange, 3.0F)

        ' The polygon pens also set the colors of the polygon brushes below, so they must be
        ' created before those brushes.
        m_Pen_New_Poly = New Pen(Color.Blue, 2.0F)
        m_Pen_Existing_Poly = New Pen(Color.Red, 2.0F)
        m_Pen_Expired_Poly = New Pen(Color.Gray, 2.0F)
        m_Pen_PolygonEdit = New Pen(Color.Purple, 2.0F)
        m_Pen_SelectedVertex = New Pen(Color.Orange, 2.0F)

        ' The grid pens play the same role for the grid brushes that the polygon pens play for the
        ' polygon brushes.
        m_Pen_New_Grid = New Pen(Color.HotPink, 2.0F)
        m_Pen_Existing_Grid = New Pen(Color.Indigo, 2.0F)
        m_Pen_Expired_Grid = New Pen(Color.SaddleBrown, 2.0F)

        '/////////////////////////////////////////////////////////////
        '// brush used for county grids...
        m_Brush_CountyGrids = New HatchBrush(HatchStyle.Percent20, m_Pen_CountyGrids.Color, Color.Transparent)

        '/////////////////////////////////////////////////////////////
        '// brushes used for polygons...
        m_Brushes_Poly(0) = New HatchBrush(HatchStyle.Percent20, m_Pen_Expired_Poly.Color, Color.Transparent)
        ' The ten polygon brushes form two groups of five: indices 0 to 4 use the existing polygon
        ' color and 5 to 9 the new polygon color, except 0 and 5, which both use the expired
        ' color. Within each group the hatch runs Percent20, Percent20, DiagonalCross,
        ' LightHorizontal, Cross, so index n and n+5 share a pattern. The array must hold at least
        ' ten slots.
        m_Brushes_Poly(1) = New HatchBrush(HatchStyle.Percent20, m_Pen_Existing_Poly.Color, Color.Transparent)
        m_Brushes_Poly(2) = New HatchBrush(HatchStyle.DiagonalCross, m_Pen_Existing_Poly.Color, Color.Transparent)
        m_Brushes_Poly(3) = New HatchBrush(HatchStyle.LightHorizontal, m_Pen_Existing_Poly.Color, Color.Transparent)
        m_Brushes_Poly(4) = New HatchBrush(HatchStyle.Cross, m_Pen_Existing_Poly.Color, Color.Transparent)

        ' Second group: the same five patterns as indices 0 to 4, shifted by five and drawn in the
        ' new polygon color.
        m_Brushes_Poly(5) = New HatchBrush(HatchStyle.Percent20, m_Pen_Expired_Poly.Color, Color.Transparent)
        m_Brushes_Poly(6) = New HatchBrush(HatchStyle.Percent20, m_Pen_New_Poly.Color, Color.Transparent)
        m_Brushes_Poly(7) = New HatchBrush(HatchStyle.DiagonalCross, m_Pen_New_Poly.Color, Color.Transparent)
        m_Brushes_Poly(8) = New HatchBrush(HatchStyle.LightHorizontal, m_Pen_New_Poly.Color, Color.Transparent)
        m_Brushes_Poly(9) = New HatchBrush(HatchStyle.Cross, m_Pen_New_Poly.Color, Color.Transparent)

        '/////////////////////////////////////////////////////////////
        '// brushes used for grids...
        m_Brushes_Grids(0) = New HatchBrush(HatchStyle.Percent20, m_Pen_Expired_Grid.Color, Color.Transparent)
        ' Grid brushes follow the same layout as the polygon brushes: 0 and 5 use the expired grid
        ' color, 1 to 4 the existing grid color and 6 to 9 the new grid color.
        m_Brushes_Grids(1) = New HatchBrush(HatchStyle.Percent20, m_Pen_Existing_Grid.Color, Color.Transparent)
        m_Brushes_Grids(2) = New HatchBrush(HatchStyle.DiagonalCross, m_Pen_Existing_Grid.Color, Color.Transparent)
        m_Brushes_Grids(3) = New HatchBrush(HatchStyle.LightHorizontal, m_Pen_Existing_Grid.Color, Color.Transparent)
        m_Brushes_Grids(4) = New HatchBrush(HatchStyle.Cross, m_Pen_Existing_Grid.Color, Color.Transparent)

        m_Brushes_Grids(5) = New HatchBrush(HatchStyle.Percent20, m_Pen_Expired_Grid.Color, Color.Transparent)
        m_Brushes_Grids(6) = New HatchBrush(HatchStyle.Percent20, m_Pen_New_Grid.Color, Color.Transparent)
        m_Brushes_Grids(7) = New HatchBrush(HatchStyle.DiagonalCross, m_Pen_New_Grid.Color, Color.Transparent)
        m_Brushes_Grids(8) = New HatchBrush(HatchStyle.LightHorizontal, m_Pen_New_Grid.Color, Color.Transparent)
        m_Brushes_Grids(9) = New HatchBrush(HatchStyle.Cross, m_Pen_New_Grid.Color, Color.Transparent)

        '/////////////////////////////////////////////////////////////
        '// setup the status bar panels...
        m_StatusBarPanel_Info.Width = 500
        ' Panels are added left to right in this order (info, latitude, longitude, altitude,
        ' polygon count), which fixes their index in StatusBar.Panels; the fixed widths sum to
        ' 500+70+75+70+128 = 843 pixels.
        StatusBar.Panels.Add(m_StatusBarPanel_Info)

        m_StatusBarPanel_Lat.Width = 70
        m_StatusBarPanel_Lat.ToolTipText = "Latitude"
        StatusBar.Panels.Add(m_StatusBarPanel_Lat)

        m_StatusBarPanel_Long.Width = 75
        m_StatusBarPanel_Long.ToolTipText = "Longitude"
        StatusBar.Panels.Add(m_StatusBarPanel_Long)

        m_StatusBarPanel_Altitude.Width = 70
        ' The altitude panel starts with the text "County" because the first zoom below shows the
        ' whole county.
        m_StatusBarPanel_Altitude.Text = "County"
        m_StatusBarPanel_Altitude.ToolTipText = "Altitude (Feet)"
        StatusBar.Panels.Add(m_StatusBarPanel_Altitude)

        m_StatusBarPanel_PS.Width = 128
        ' The count is taken once here from m_MemberPoly, so it reflects the polygons loaded
        ' before the form opened.
        m_StatusBarPanel_PS.Text = String.Format("Poly: {0}", m_Data.m_MemberPoly.Count)
        m_StatusBarPanel_PS.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        m_StatusBarPanel_PS.ToolTipText = "Polygon Count"
        StatusBar.Panels.Add(m_StatusBarPanel_PS)

        StatusBar.ShowPanels = True

        '/////////////////////////////////////////////////////////////
        '// setup the form title...
        If (m_bReadOnly) Then
            ' Builds a title such as "M1 in Kent [10001] - READ-ONLY [v...]" for member M1, county
            ' Kent, ST 10 and CO 001; the ST and CO codes are joined with no separator.
            Me.Text = String.Format("{0} in {1} [{2}{3}] - READ-ONLY [v{4}]", m_Data.m_szMemberCode, m_Data.m_szCounty, m_Data.m_szST, m_Data.m_szCO, m_Data.m_AppData.m_szVersion)
        Else
            Me.Text = String.Format("{0} in {1} [{2}{3}] - Polygon Selection Editor [v{4}]", m_Data.m_szMemberCode, m_Data.m_szCounty, m_Data.m_szST, m_Data.m_szCO, m_Data.m_AppData.m_szVersion)
        End If

        '/////////////////////////////////////////////////////////////
        '// set the initial map mode, and cursor...
        m_FormMode = QuickMapPolyEdit.QuickMapMode.Move
        ' Starts in Move mode with the matching cursor, so the first mouse actions pan and zoom
        ' rather than edit.
        Map.Cursor = m_Cursor_Move

        '/////////////////////////////////////////////////////////////
        '// set the map search global tab (BETA) to be visible and the
        '// default border style...
        m_bSearchTabOpen = True
        ' The search panel starts open, so its toggle button is drawn flat and, below, labelled
        ' "Hide".
        btnSearchPanel.FlatStyle = FlatStyle.Flat

        '/////////////////////////////////////////////////////////////
        '// resize the map view...
        Map.Left = (PanelLeft.Left + PanelLeft.Width + PanelLeft.Left)
        Map.Width = ((PanelBottom.Left + PanelBottom.Width) - (PanelLeft.Left + PanelLeft.Width + PanelLeft.Left))

        '/////////////////////////////////////////////////////////////
        '// setup the search tab...
        btnSearchPanel.Text = "Hide"
        txtSearch_State.Text = m_Data.m_szState
        txtSearch_County.Text = m_Data.m_szCounty
        ' Only the values of the m_Places entries are listed; the keys are dropped, and the list
        ' order follows the order in which m_Places yields its entries.
        For Each oEntry As DictionaryEntry In m_Data.m_Places
            ComboSearch_Place.Items.Add(oEntry.Value)
        Next

        ' All four new and current grid/selection dates start at m_GS_EffectiveNow, and the date
        ' view starts one day after it.
        Me.m_GS_New_EffectiveDate = m_GS_EffectiveNow
        Me.m_GS_New_ExpireDate = m_GS_EffectiveNow
        Me.m_GS_Current_EffectiveDate = m_GS_EffectiveNow
        Me.m_GS_Current_ExpireDate = m_GS_EffectiveNow
        Me.m_dtDateView = m_GS_EffectiveNow.AddDays(1)

        ' The pickers show each stored date plus 5 ms and stay disabled while the "now" and
        ' "never" boxes below are checked.
        Me.DateTime_NEW_Effective.Value = Me.m_GS_New_EffectiveDate.AddMilliseconds(5)
        Me.DateTime_NEW_Effective.Enabled = False

        Me.DateTime_NEW_Expire.Value = Me.m_GS_New_ExpireDate.AddMilliseconds(5)
        Me.DateTime_NEW_Expire.Enabled = False

        Me.DateTime_CURRENT_Effective.Value = Me.m_GS_Current_EffectiveDate.AddMilliseconds(5)
        Me.DateTime_CURRENT_Effective.Enabled = False

        Me.DateTime_CURRENT_Expire.Value = Me.m_GS_Current_ExpireDate.AddMilliseconds(5)
        Me.DateTime_CURRENT_Expire.Enabled = False

        ' Every date starts as "effective now" and "expires never", which matches the disabled
        ' pickers above.
        Me.CheckBox_NEW_EffectiveIsNow.Checked = True
        Me.CheckBox_NEW_ExpireIsNever.Checked = True
        Me.CheckBox_CURRENT_EffectiveIsNow.Checked = True
        Me.CheckBox_CURRENT_ExpireIsNever.Checked = True

        ' Without polygon remarks, every remarks control is unchecked, hidden and disabled; with
        ' them, the dates check box is relabelled "Show Info" instead.
        If Not (m_Data.m_bPolygonRemarks = True) Then
            Me.CheckBox_PolygonRemarks.Checked = False
            Me.CheckBox_PolygonRemarks.Visible = False
            Me.txtDefaultRemarks.Enabled = False
            Me.txtDefaultRemarks.Visible = False
            Me.btnModeModifyRemarks.Enabled = False
            Me.btnModeModifyRemarks.Visible = False
        Else
            Me.CheckBoxGridDates.Text = "Show Info"
        End If

        '///////////////////////////////////////////////////////////
        '// setup tooltips for buttons...
        ToolTip.SetToolTip(Me.btnClearElements, "Clear Map Display Of Drawn Elements")
        ToolTip.SetToolTip(Me.btnSearchPanel, "Show/Hide Panel")
        ToolTip.SetToolTip(Me.btnMapLegend, "Display Legend For Grids And Polygons")

        ToolTip.SetToolTip(Me.btnSaveChanges, "Post Polygon Changes To Server")
        ToolTip.SetToolTip(Me.btnRevertChanges, "Revert/Undo All Changes For This Session")
        ToolTip.SetToolTip(Me.btnPolyAdd, "Add New Polygon (Using Vertices)")
        ToolTip.SetToolTip(Me.btnPolyAddDraw, "Add New Polygon (Freehand Polygon)")
        ToolTip.SetToolTip(Me.btnPolyAddLine, "Add New Polygon (Buffered Lines)")
        ToolTip.SetToolTip(Me.btnPolyAddDrawLine, "Add New Polygon (Buffered Freehand Lines)")
        ToolTip.SetToolTip(Me.btnModeDelete, "Delete Or Expire Polygons From Selection")
        ToolTip.SetToolTip(Me.btnModeUndo, "Undo/Revert Changes To Modified Polygons")
        ToolTip.SetToolTip(Me.btnPolyEdit, "Edit Polygon")
        ToolTip.SetToolTip(Me.btnModeModifyRemarks, "Modify/Update Polygon Remarks Only")
        ToolTip.SetToolTip(Me.btnModeCopy, "Copy Polygon Properties (Effective/Expires/Remarks)")
        ToolTip.SetToolTip(Me.btnModeModify, "Modify Polygon Properties (Effective/Expires, Remarks Optional)")

        ToolTip.SetToolTip(Me.btnModeMove, "Map Zoom/Pan Mode")
        ToolTip.SetToolTip(Me.btnModeBullseye, "Draw Bullseye At Point(s)")
        ToolTip.SetToolTip(Me.btnModeMeasure, "Measure Distances")
        ToolTip.SetToolTip(Me.btnModeIdentify, "Identify Streets")
        ToolTip.SetToolTip(Me.btnModeIdentifyPlace, "Identify Places")

        ToolTip.SetToolTip(Me.btnZoom1, "Zoom Level 1 (1,000 Feet)")
        ToolTip.SetToolTip(Me.btnZoom2, "Zoom Level 2 (2,000 Feet)")
        ToolTip.SetToolTip(Me.btnZoom3, "Zoom Level 3 (3,000 Feet)")
        ToolTip.SetToolTip(Me.btnZoom4, "Zoom Level 4 (4,000 Feet)")
        ToolTip.SetToolTip(Me.btnZoom5, "Zoom Level 5 (5,000 Feet)")
        ToolTip.SetToolTip(Me.btnZoomCounty, "Zoom To Full County")

        ToolTip.SetToolTip(Me.CheckBox_HideExpired, "Hides Expired Grids/Poly From Map Display")
        ToolTip.SetToolTip(Me.CheckBox_HideGrids, "Hide All Grids From Map Display")
        ToolTip.SetToolTip(Me.CheckBox_HidePoly, "Hide All Polygons From Map Display")
        ToolTip.SetToolTip(Me.CheckBoxGridNames, "Display Grid/Polygon Names [Zoom 5 And Lower]")
        ToolTip.SetToolTip(Me.CheckBoxGridDates, "Display Grid/Polygon Effective/Expire Dates [Zoom 3 And Lower]")
        ToolTip.SetToolTip(Me.CheckBoxCountyGrids, "Display County Grids")

        ToolTip.SetToolTip(Me.btnModeDateView, "View Active Grid And Polygon Selections For Specified Date")
        ToolTip.SetToolTip(Me.NumericUpDownBuffer, "Buffer Distance (In Feet) For Polygon Circle And Lines [Max 1500]")
        ToolTip.SetToolTip(Me.btnZoomIN, "Zoom In")
        ToolTip.SetToolTip(Me.btnZoomOUT, "Zoom Out")
        ToolTip.SetToolTip(Me.CheckBox_AlternateRoadLayer, "Display New Street Layer (Zoom 5 or lower)")

        ToolTip.SetToolTip(Me.btnFade, "Fade Base Map (On/Off)")

        ToolTip.SetToolTip(Me.btnFlagsShowAll, "Show (zoom to) all of the flags")
        ToolTip.SetToolTip(Me.btnFlagsClearAll, "Clear all of the flags")
        ToolTip.SetToolTip(Me.btnFlagsAdd, "Add flags to map")
        ToolTip.SetToolTip(Me.lbFlags, "User defined flags (click to zoom to, double click to delete)")
        ToolTip.SetToolTip(Me.cbFlagAutoName, "Auto name or manually name flags")

        ToolTip.SetToolTip(Me.btnReportGridList, "Print Report of All Currently Selected Grids")
        ToolTip.SetToolTip(Me.btnPrintMapImage, "Print Current Map Image")
        ToolTip.SetToolTip(Me.btnSaveMapImage, "Save Current Map Image To Disk (JPEG)")

        ToolTip.SetToolTip(Me.btnViewPolygonChanges, "View All Unsaved Polygon Changes (New And Modified)")

        ' Read-only mode disables every button that adds, deletes, changes, saves or reverts
        ' polygons, leaving only viewing, zooming, flags and reports usable.
        If (m_bReadOnly = True) Then
            Me.btnPolyAdd.Enabled = False
            Me.btnPolyAddDraw.Enabled = False
            Me.btnPolyAddDrawLine.Enabled = False
            Me.btnPolyAddLine.Enabled = False
            Me.btnModeDelete.Enabled = False
            Me.btnModeUndo.Enabled = False
            Me.btnModeCopy.Enabled = False
            Me.btnPolyEdit.Enabled = False
            Me.btnModeModifyRemarks.Enabled = False
            Me.btnModeModify.Enabled = False
            Me.btnPolySaveChanges.Enabled = False
            Me.btnSaveChanges.Enabled = False
            Me.btnRevertChanges.Enabled = False
            Me.btnManagePolygons.Enabled = False
        End If

        '//////////////////////////////////////////////////
        '// For now, only setup TR buttons for Utah...
        If (m_Data.m_AppData.m_szDefaultState = "UT") Then
            Me.btnViewTR.Enabled = True
            Me.btnViewTR.Visible = True
            Me.btnViewTRS.Enabled = True
            Me.btnViewTRS.Visible = True
        Else
            Me.btnViewTR.Enabled = False
            Me.btnViewTR.Visible = False
            Me.btnViewTRS.Enabled = False
            Me.btnViewTRS.Visible = False
        End If

        '//////////////////////////////////////////////////
        '// setup the OUPS quads, if available...
        If (m_Data.m_LORVEMEX_Quads Is Nothing) Then
            Me.btnJumpToLorvemexQuad.Enabled = False
            Me.btnJumpToLorvemexQuad.Visible = False
            Me.LabelLorvemexQuad1.Enabled = False
            Me.LabelLorvemexQuad1.Visible = False
            Me.LabelLorvemexQuad2.Enabled = False
            Me.LabelLorvemexQuad2.Visible = False
            Me.ComboBoxLorvemexQuad.Enabled = False
            Me.ComboBoxLorvemexQuad.Visible = False
            Me.CheckBoxCountyQuads.Visible = False
            Me.CheckBoxCountyQuads.Enabled = False
            Me.CheckBoxCountyQuads.Checked = False
        Else
            ' The quads are sorted before being added, so the combo box lists them in sorted
            ' order. When m_LORVEMEX_Quads is Nothing, all quad controls are hidden instead.
            Me.m_Data.m_LORVEMEX_Quads.Sort()
            ' The combo box holds the quad objects themselves, so the selected item can be used
            ' directly when jumping to a quad.
            For Each oQuad As CLorvemexQuad In Me.m_Data.m_LORVEMEX_Quads
                Me.ComboBoxLorvemexQuad.Items.Add(oQuad)
            Next
        End If

        '//////////////////////////////////////////////////
        '// check to see if we should be displaying the alt
        '// new street layer for the County...
        Dim szCounty_STCO As String = String.Format("{0}{1}", m_Data.m_szST, m_Data.m_szCO)
        ' Outside a migration county the alternate road layer box is unchecked and hidden, so
        ' Map_Zoom never requests that layer, and the fade button goes with it.
        If (m_Data.m_AppData.IsMigrationCounty(szCounty_STCO) = False) Then
            Me.CheckBox_AlternateRoadLayer.Visible = False
            Me.CheckBox_AlternateRoadLayer.Enabled = False
            Me.CheckBox_AlternateRoadLayer.Checked = False

            Me.btnFade.Visible = False
            Me.btnFade.Enabled = False
        Else
            Dim dtMigrate As DateTime = m_Data.m_AppData.GetMigrationDate(szCounty_STCO)
            ' Only a migration date later than now replaces the four picker values; the stored
            ' m_GS date fields keep m_GS_EffectiveNow.
            If (DateTime.Compare(dtMigrate, DateTime.Now) > 0) Then
                DateTime_NEW_Effective.Value = dtMigrate
                DateTime_NEW_Expire.Value = dtMigrate
                DateTime_CURRENT_Effective.Value = dtMigrate
                DateTime_CURRENT_Expire.Value = dtMigrate
            End If
        End If

        ' Sets the default buffer by state: 150 ft in CA and 250 ft elsewhere. MI also raises the
        ' minimum to 250, so its buffer cannot go below the default. Value is set before Minimum,
        ' so the value is already within range when the minimum is raised.
        If (m_Data.m_szState = "CA") Then
            NumericUpDownBuffer.Value = 150
        ElseIf (m_Data.m_szState = "MI") Then
            NumericUpDownBuffer.Value = 250
            NumericUpDownBuffer.Minimum = 250
        Else
            NumericUpDownBuffer.Value = 250
        End If

        '//////////////////////////////////////////////////////////
        '// If our resolution is larger than 1280x1024 then disable the
        '// maximize button on the form...
        If ((Screen.PrimaryScreen.Bounds.Width > 1280) Or (Screen.PrimaryScreen.Bounds.Height > 1024)) Then
            Me.MaximizeBox = False
        End If

        '//////////////////////////////////////////////////////////
        '// are orthos enabled? if so display it, if not then hide it...
        If (Not (m_Data.m_AppData.m_bOrthosEnabled = True)) Then
            ' With orthos off, the whole ortho tab page is removed, not just hidden.
            Me.TabControl1.TabPages.Remove(Me.TabPageOrtho)
        Else
            If (m_Data.m_AppData.m_szDefaultState = "VA") Then
                ' For VA the image button is relabelled NAIP (the ampersand makes N its access
                ' key) and a second VGIN image button is shown.
                Me.btnImageShow.Text = "&NAIP"
                Me.btnImageShowVGIN.Visible = True
            Else
                Me.btnImageShowVGIN.Visible = False
                Me.btnImageShowVGIN.Enabled = False
            End If
        End If

        ' Selected after any removal of the ortho tab, so the form always opens on the street tab.
        Me.TabControl1.SelectedTab = Me.tabStreet

        '/////////////////////////////////////////////////////////////
        '// initial display of the CURRENT MAP, set the initial altitude
        '// and zoom the map...
        SetCurrentAltitude(-1)
        ' The returned status string is ignored here; Map_Zoom has already shown any error and
        ' offered retries.
        Me.Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, 0.0, 0.0, Me.m_nAltitude.ToString(), Me.Map, Me.m_MapCoords)
        Map.Refresh()

        ' UpdateUI runs after the first map is drawn, so it sees the final control states set
        ' above.
        UpdateUI()

        ' Set as the very last step, so it stays False if any step above throws.
        m_bFormLoadFinished = True

    End Sub


    ''' <summary>
    ''' Fetches a map image into map and mapcoords and returns the server's status string; any
    ''' result beginning with "ERR" means failure, and the caller receives one only after the user
    ''' picks Cancel.
    ''' </summary>
    Private Function Map_Zoom(ByVal state As String, _
                    ByVal county As String, _
                    ByVal lat As Double, _
                    ByVal lon As Double, _
                    ByVal altitude As String, _
                    ByRef map As System.Windows.Forms.PictureBox, _
                    ByRef mapcoords As PolyMap.MapCoordinates) As String

        Dim bGoAgain As Boolean

        Dim szRetVal As String
        ' Stays empty unless the county is a migration county and the alternate road box is
        ' checked.
        Dim szLayerName As String = String.Empty

        '/////////////////////////////////////////////////////////
        '// Does this county currently have an alt street layer avail?
        Dim szCounty_STCO As String = String.Format("{0}{1}", m_Data.m_szST, m_Data.m_szCO)
        If (m_Data.m_AppData.IsMigrationCounty(szCounty_STCO) = True) Then

            '/////////////////////////////////////////////////////////
            '// If we have a migration county, then set the correct layer
            '// name... This is done just in case we have a specific 
            '// migration date called...
            If (CheckBox_AlternateRoadLayer.Checked = True) Then
                ' The layer name joins the county codes, for example ST 10 and CO 001 give
                ' "tgr10001lkA_new".
                szLayerName = String.Format("tgr{0}{1}lkA_new", m_Data.m_szST, m_Data.m_szCO)
            End If
        End If

' Each Retry from the prompt below jumps back here and repeats the whole fetch, including the
' layer swap.
TryAgain:

        ' Reset on every pass, so the loop continues only when the user picks Retry again.
        bGoAgain = False

        Try
            ' map and mapcoords are passed on ByRef, so the picture box and its coordinate mapping
            ' are filled for the new view.
            szRetVal = m_Data.m_AppData.m_Newtin.QuickMapZoom(state, county, lat, lon, altitude, map, mapcoords)

            ' The previous alternate street layer is disposed after every fetch, so a stale layer
            ' never stays in place even when no new one is requested.
            If (Not (m_OrthoStreetsNewStreetsLayer Is Nothing)) Then
                m_OrthoStreetsNewStreetsLayer.Dispose()
                m_OrthoStreetsNewStreetsLayer = Nothing
            End If

            If (CheckBox_AlternateRoadLayer.Checked = True) Then

                ' Val reads the leading number of the altitude string, so "3000" gives 3000 and a
                ' non-numeric string gives 0. Only altitudes from 1 through 5000 fetch the new
                ' street layer, matching its zoom 5 and lower tooltip.
                Dim nValue As Integer = CInt(Val(altitude))
                If ((nValue <= 5000) AndAlso (nValue > 0)) Then
                    Me.GetOrthoStreetsNewStreetsLayer(state, county, CInt(Val(altitude)), szLayerName)
                End If

            End If

        Catch ex As Exception
            ' Messages that already start with "ERR" are kept as they are; any other message is
            ' prefixed, so "timeout" becomes "ERR : timeout" and still triggers the retry prompt.
            If (ex.Message.StartsWith("ERR")) Then
                szRetVal = ex.Message
            Else
                szRetVal = String.Format("ERR : {0}", ex.Message)
            End If
        End Try

        ' A Nothing result is treated as an error, so the StartsWith test below never runs on
        ' Nothing.
        If (szRetVal Is Nothing) Then szRetVal = "ERR - Unknown Error"

        If (szRetVal.StartsWith("ERR")) Then
            ' The prompt shows the error text after a blank line; Retry loops back, and Cancel
            ' falls through and returns the ERR string.
            Select Case MsgBox(String.Format("There was an error retrieving the map, retry?{0}{0}{1}", vbCrLf, szRetVal), MsgBoxStyle.RetryCancel Or MsgBoxStyle.Question)
                Case MsgBoxResult.Retry
                    bGoAgain = True
            End Select
        End If

        If (bGoAgain = True) Then GoTo TryAgain

        Return szRetVal

    End Function

    ''' <summary>
    ''' Runs the same retry loop as Map_Zoom, but does not touch the alternate street layer and
    ''' returns an exception's message unchanged, so only messages beginning with "ERR" bring up the
    ''' retry prompt.
    ''' </summary>
    Private Function Map_Zoom_OLD(ByVal state As String, _
                    ByVal county As String, _
                    ByVal lat As Double, _
                    ByVal lon As Double, _
                    ByVal altitude As String, _
                    ByRef map As System.Windows.Forms.PictureBox, _
                    ByRef mapcoords As PolyMap.MapCoordinates) As String

        Dim bGoAgain As Boolean
        Dim szRetVal As String

TryAgain:

        bGoAgain = False

        Try
            szRetVal = m_Data.m_AppData.m_Newtin.QuickMapZoom(state, county, lat, lon, altitude, map, mapcoords)

        Catch ex As Exception
            szRetVal = ex.Message
        End Try

        ' A Nothing result becomes an error string here too, so the prompt check below always has
        ' a string to test.
        If (szRetVal Is Nothing) Then szRetVal = "ERR - Unknown Error"

        If (szRetVal.StartsWith("ERR")) Then
            Select Case MsgBox(String.Format("There was an error retrieving the map, retry?{0}{0}{1}", vbCrLf, szRetVal), MsgBoxStyle.RetryCancel Or MsgBoxStyle.Question)
                Case MsgBoxResult.Retry
                    bGoAgain = True
            End Select
        End If

        ' Loops back for another fetch only after the user picks Retry; Cancel returns the last
        ' result to the caller.
        If (bGoAgain = True) Then GoTo TryAgain

        Return szRetVal

    End Function

End Class
