' Routes a left click on the map to the action of the form's current mode. Depending on the mode
' it can delete, undo, re-remark or copy dates onto a member polygon picked at the click, draw
' bullseye rings, collect measure or polygon-draw points, identify streets and places, drop flags,
' or add and remove vertices of the polygon being edited. Picking goes through
' GetPolygonFromPoint, which asks the user to choose when several shown polygons contain the
' point. m_FormMode, m_Data, m_PolygonEditVertexList and the rubber-band line stacks carry state
' from one click to the next, so some modes hand off to the next one, such as copy-select to
' copy-modify and edit-select to edit. CopyPolygonInfo and CopyGridInfo push a polygon's or grid
' entry's dates and remark into the date pickers and checkboxes.
Imports MemberPolyMaint.PolyMap

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form
    '----------------------------------------------------
    '--  Data Load Params
    ' Current Form Mode
    ' Map Button Used On Mouse Down
    ' Grid Server Effective Date/Time = "Now"
    '--  Date Tested For Current Polygon And/Or Member Start-End
    '--  Form Controls
    '--  Cursors
    '--  BullsEye & Measure
    '--  Poly Draw
    '--  Polygon & Vertex Selection

    '--------------------------------------------------------------------
    Friend Sub Map_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map.Click
        '-- Validate grid drop down dates prior to allowing any map clicks for start-end dates...
        If ValidateGridDates() = False Then Exit Sub

        '-- Handle Map Clicks For Polygon Maint...
        If m_MapMouseDownButton = Windows.Forms.MouseButtons.Right Then Exit Sub
        'May not need this, but will allow for Mouse Up data fetch if
        'future mode requires it. (logic done during Mouse up events...)

        Dim DX As Double = Math.Round(Map.PointToClient(Control.MousePosition).X, 6)
        ' DX above and DY are whole client pixels, so the rounding leaves them as they are; they
        ' feed both the MapPoint below and the integer Points built in the draw and measure modes.
        Dim DY As Double = Math.Round(Map.PointToClient(Control.MousePosition).Y, 6)
        ' mp is the click expressed through m_MapCoords, and it is the point every polygon-picking
        ' mode tests.
        Dim mp As MapPoint = New MapPoint(DX, DY, Me.m_MapCoords)

        Dim CurPoly As MapPoly = Nothing
        Dim CurCounty As GridSelection = Nothing
        Dim SelChanged As Boolean = False
        Dim CurLayer As DictionaryEntry = CType(Nothing, DictionaryEntry)

        ' Each case handles only its own mode and nothing runs after the Select, so every case
        ' refreshes the map and UI itself.
        Select Case Me.m_FormMode
            Case QuickMapMode.Poly_Del
                Dim SelectedPolygon As PolygonSelection = Nothing
                SelChanged = False
                SelectedPolygon = Me.GetPolygonFromPoint(Me.m_Data.m_MemberPoly, mp)
                If Not IsNothing(SelectedPolygon) Then
                    ' A polygon added in this session is dropped from the collection outright; one
                    ' that already existed stays and is updated with its own birth date and
                    ' m_GS_EffectiveNow for the other two dates, so it is ended rather than
                    ' erased.
                    If SelectedPolygon.m_bNewSelection Then
                        Me.m_Data.m_MemberPoly.Remove(SelectedPolygon.m_nPolygonID)
                        SelectedPolygon = Nothing
                    Else
                        SelectedPolygon.Update(SelectedPolygon.m_dtBirth, Me.m_GS_EffectiveNow, Me.m_GS_EffectiveNow)
                    End If
                    SelChanged = True
                End If
                If SelChanged Then Me.Map.Refresh()
                Me.UpdateUI()
            Case QuickMapMode.Poly_CopyMod
                Dim SelectedPolygon As PolygonSelection = Nothing
                SelChanged = False
                SelectedPolygon = Me.GetPolygonFromPoint(Me.m_Data.m_MemberPoly, mp)
                If Not IsNothing(SelectedPolygon) Then
                    ' With the remarks box checked, m_szDefaultRemarks is applied together with
                    ' the current grid's effective and expire dates; otherwise only the dates
                    ' change.
                    If Me.CheckBox_PolygonRemarks.Checked Then
                        SelectedPolygon.Update(Me.EffectiveDateCurrentGrid, Me.ExpireDateCurrentGrid, Me.m_GS_EffectiveNow, Me.m_szDefaultRemarks)
                    Else
                        SelectedPolygon.Update(Me.EffectiveDateCurrentGrid, Me.ExpireDateCurrentGrid, Me.m_GS_EffectiveNow)
                    End If
                    SelChanged = True
                End If
                Me.UpdateUI()
                If SelChanged = True Then
                    Me.Map.Refresh()
                Else
                    ' A click that hits no polygon beeps so the user knows nothing was changed.
                    Beep()
                End If
            Case QuickMapMode.Poly_ModRemarks
                Dim SelectedPolygon As PolygonSelection = Nothing
                SelChanged = False
                SelectedPolygon = Me.GetPolygonFromPoint(Me.m_Data.m_MemberPoly, mp)
                If Not IsNothing(SelectedPolygon) Then
                    SelectedPolygon.Update(Me.m_szDefaultRemarks)
                    SelChanged = True
                End If
                Me.UpdateUI()
                If SelChanged = True Then
                    Me.Map.Refresh()
                Else
                    Beep()
                End If
            Case QuickMapMode.Poly_CopySelect
                Dim SelectedPolygon As PolygonSelection = Nothing
                SelectedPolygon = Me.GetPolygonFromPoint(Me.m_Data.m_MemberPoly, mp)
                If Not IsNothing(SelectedPolygon) Then
                    ' CopyPolygonInfo loads the picked polygon's dates and remark into the grid
                    ' controls, and the mode then moves to Poly_CopyMod so that later clicks apply
                    ' those values to other polygons.
                    CopyPolygonInfo(SelectedPolygon)
                End If
                If IsNothing(SelectedPolygon) Then
                    Beep()
                Else
                    Me.m_FormMode = QuickMapMode.Poly_CopyMod
                    Me.SetMapCursorForCurrentMode()
                    Me.UpdateUI()
                End If
            Case QuickMapMode.Poly_Undo
                Dim SelectedPolygon As PolygonSelection = Nothing
                SelChanged = False
                SelectedPolygon = Me.GetPolygonFromPoint(Me.m_Data.m_MemberPoly, mp)
                If Not IsNothing(SelectedPolygon) Then
                    ' Undo on a polygon added in this session removes it, while an existing one is
                    ' rebuilt from the m_MemberPolyUnmodified entry with the same ID.
                    If SelectedPolygon.m_bNewSelection Then
                        Me.m_Data.m_MemberPoly.Remove(SelectedPolygon.m_nPolygonID)
                    Else
                        Dim objNOT_CHNG As PolygonSelection = CType(Me.m_Data.m_MemberPolyUnmodified.Item(SelectedPolygon.m_nPolygonID), PolygonSelection)
                        If Not IsNothing(objNOT_CHNG) Then
                            Dim objUD As PolygonSelection = New PolygonSelection(objNOT_CHNG)
                            ' The old entry is removed before Add because Hashtable.Add throws on
                            ' a key already present. If no unmodified entry is found the polygon
                            ' stays as it is, yet SelChanged is still set and the map redraws.
                            Me.m_Data.m_MemberPoly.Remove(SelectedPolygon.m_nPolygonID)
                            Me.m_Data.m_MemberPoly.Add(objUD.m_nPolygonID, objUD)
                        End If
                    End If
                    SelChanged = True
                End If
                If SelChanged = True Then Me.Map.Refresh()
                Me.UpdateUI()
            Case QuickMapMode.Bullseye
                Dim pBE As New MapPoint(DX, DY, Me.m_MapCoords)
                Dim poly As New MapPoly
                ' The name is the ring count before this add, so bullseyes are named 0, 1, 2 in
                ' click order while the collection only grows.
                poly.Name = Me.m_Bullseye.Count.ToString
                ' Ten rings are built around the click at n = 100, 200 up to 1000, each with
                ' radius n divided by FEET_PER_MILE; the 500 and 1000 rings get a red pen of width
                ' 2 and the others a black pen of width 1.
                For n As Integer = 100 To 1000 Step 100
                    Dim BP As MapPoints = pBE.Buffer(n / Me.FEET_PER_MILE, True).ToMapPoints
                    If n = 500 Or n = 1000 Then
                        BP.Pen = New Pen(Drawing.Color.Red, 2)
                    Else
                        BP.Pen = New Pen(Drawing.Color.Black, 1)
                    End If
                    BP.Name = CStr(n)
                    poly.Parts.Add(BP)
                Next
                m_Bullseye.Add(poly.Name, poly)
                ' Enabling the clear button lets the user remove the rings just added.
                Me.btnClearElements.Enabled = True
                Me.Map.Refresh()
            Case QuickMapMode.Measure
                '-- Create Point And Add To Measures...
                Dim P As Point = New Point(CInt(DX), CInt(DY))
                Me.m_Measures.Add(P)
                ' Every click appends a point, and from the second point on DistanceDraw is
                ' rebuilt from the whole list so that it follows all clicks in order.
                If Me.m_Measures.Count > 1 Then
                    Dim SP As MapPoints = New MapPoints
                    For Each PX As Point In m_Measures
                        SP.Add(New MapPoint(PX.X, PX.Y, Me.m_MapCoords))
                    Next
                    Me.DistanceDraw.Parts = New MapParts(SP)
                End If
                ' The stack holds the last rubber-band line as pairs of points; passing each pair
                ' back to DrawXorLine erases it, since XOR drawing the same line twice restores
                ' the pixels. Each pass pops two points, so the stack must hold an even count.
                While Me.m_Measure_LastLine.Count > 0
                    Dim P3 As Point = Me.m_Measure_LastLine.Pop           'First Point
                    Dim P4 As Point = Me.m_Measure_LastLine.Pop           'Second Point
                    'UNDO XOR!!!!!
                    Me.DrawXorLine(Me.Map, P4, P3)
                End While

            Case QuickMapMode.Idenfity
                Dim Pt As New MapPoint(DX, DY, Me.m_MapCoords)
                Me.NearStreet(New MapPoint(DX, DY, Me.m_MapCoords))
            Case QuickMapMode.ID_Place
                Dim Pt As MapPoint = New MapPoint(DX, DY, Me.m_MapCoords)
                ' Errors from GetPlace are shown in a message box instead of leaving the click
                ' handler as an exception.
                Try
                    Me.GetPlace(New MapPoint(Me.Map.PointToClient(Control.MousePosition).X, Me.Map.PointToClient(Control.MousePosition).Y, Me.m_MapCoords))
                Catch ex As Exception
                    MsgBox(String.Format("There was an error processing the place polygon:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Information)
                End Try
            Case QuickMapMode.PolygonDraw
                '-- Keep Collecting Vertices Until Reach Max Number Of 32 Vertices...
                If Me.m_PolyWorkArea.Count < 32 Then
                    ' At 32 points further clicks are refused with a status message and a beep; a
                    ' point is added and the pending rubber-band line erased only while the list
                    ' is under the cap.
                    Dim P1 As Point = New Point(CInt(DX), CInt(DY))
                    Me.m_PolyWorkArea.Add(P1)
                    ' This is the same pairwise XOR erase as in Measure, applied here to the
                    ' polygon rubber-band stack.
                    While Me.m_PolyLastLine.Count > 0
                        Dim P2 As Point = Me.m_PolyLastLine.Pop                 'First Point
                        Dim P3 As Point = Me.m_PolyLastLine.Pop                 'Second Point
                        'UNDO XOR!!!!!
                        Me.DrawXorLine(Me.Map, P3, P2)
                    End While
                Else
                    Me.m_StatusBarPanel_Info.Text = "Maximum Number Of Verticies Reached"
                    Beep()
                End If
                ' After the first vertex the cursor becomes the line-drawing one, and from the
                ' second vertex on it is the regular draw cursor.
                If Me.m_PolyWorkArea.Count = 1 Then
                    Me.Map.Cursor = Me.m_Cursor_PolygonDrawLine
                Else
                    Me.Map.Cursor = Me.m_Cursor_PolygonDraw
                End If
            Case QuickMapMode.PolygonDrawLines
                '-- Keep Collecting Vertices Until Reach Max Number Of 32 Vertices...
                If Me.m_PolyWorkArea.Count < 32 Then
                    ' This collects points the same way as PolygonDraw, but this mode leaves the
                    ' cursor unchanged.
                    Dim P1 As Point = New Point(CInt(DX), CInt(DY))
                    Me.m_PolyWorkArea.Add(P1)
                    While Me.m_PolyLastLine.Count > 0
                        Dim P2 As Point = Me.m_PolyLastLine.Pop                 'First Point
                        Dim P3 As Point = Me.m_PolyLastLine.Pop                 'Second Point
                        'UNDO XOR!!!!!
                        Me.DrawXorLine(Me.Map, P3, P2)
                    End While
                Else
                    Me.m_StatusBarPanel_Info.Text = "Maximum Number Of Verticies Reached"
                    Beep()
                End If
            Case Else
                ' The Else branch tests several modes in turn; because this first test can move
                ' m_FormMode to PolygonEdit, the later tests see the new mode on the same click.
                If Me.m_FormMode = QuickMapMode.PolygonEditSel Then
                    '-- Start Polygon Vertex Edit...
                    Dim mpPolyEdit_Click As New MapPoint(Me.Map.PointToClient(Control.MousePosition).X, Me.Map.PointToClient(Control.MousePosition).Y, Me.m_MapCoords)
                    Dim psSelect As PolygonSelection = Me.GetPolygonFromPoint(Me.m_Data.m_MemberPoly, mpPolyEdit_Click)
                    If Not IsNothing(psSelect) Then
                        Me.m_FormMode = QuickMapMode.PolygonEdit
                        Me.SetMapCursorForCurrentMode()
                        Me.m_PolyEditing = psSelect
                        ' The picked selection becomes the edit target, and the vertices of all
                        ' its parts are flattened in order into m_PolygonEditVertexList, the list
                        ' the vertex delete and insert code below works on.
                        Me.m_PolygonEditVertexList.Clear()
                        CurPoly = Me.m_PolyEditing.m_Polygon
                        For Each mprt As MapPoints In CurPoly.Parts.Part
                            For Each mpt As MapPoint In mprt.Points
                                Me.m_PolygonEditVertexList.Add(mpt)
                            Next
                        Next
                        Me.m_StatusBarPanel_Info.Text = ""
                        ' Clearing the flag marks the freshly loaded vertex list as not yet moved.
                        Me.m_bPolyEditVertexMoved = False
                        Me.Map.Refresh()
                    Else
                        Me.m_StatusBarPanel_Info.Text = "No Polygon Contains Point Clicked"
                        Beep()
                    End If
                End If
                If Me.m_FormMode = QuickMapMode.PlaceFlag Then
                    '-- Add MapPoint To Active Polygon ("Temp") Location Flags Collection...
                    Dim mpFlag As MapPoint = New MapPoint(Me.Map.PointToClient(Control.MousePosition).X, Me.Map.PointToClient(Control.MousePosition).Y, Me.m_MapCoords)
                    ' PlaceFlag exits right after adding the flag, so the vertex code below is
                    ' skipped.
                    Me.ADD_FLAG(mpFlag)
                    Me.Map.Refresh()
                    Me.UpdateUI()
                    Exit Sub
                End If
                ' A Ctrl-click in edit mode removes the vertex under the cursor if there is one;
                ' otherwise it inserts a vertex on the nearest edge.
                If Me.m_FormMode = QuickMapMode.PolygonEdit AndAlso Me.m_bCtrlMode Then
                    '-- Delete Polygon Vertex...
                    '   May or may not have clicked on an edge; Just search for an existing vertex to delete and exit afterwards...
                    Dim bDeleted As Boolean = False
                    Dim nDeleteIDX As Integer
                    Dim nVL_CNT As Integer = Me.m_PolygonEditVertexList.Count
                    ' The first vertex whose pixel point InVertex accepts for the cursor position
                    ' wins, and its index is also stored in m_nPolyEditVertexMoveIDX.
                    For nDeleteIDX = 0 To nVL_CNT - 1
                        Dim mpVertex As MapPoint = Me.m_PolygonEditVertexList.Item(nDeleteIDX)
                        Dim ItemVertex As PointF = mpVertex.ToPixPointF(Me.m_MapCoords)
                        If Me.InVertex(ItemVertex, Me.Map.PointToClient(Control.MousePosition).X, Me.Map.PointToClient(Control.MousePosition).Y) Then
                            bDeleted = True
                            Me.m_nPolyEditVertexMoveIDX = nDeleteIDX
                            Exit For
                        End If
                    Next
                    '-- If Within A Vertex, Delete It; Otherwise, Add A Vertex On The Nearest Edge
                    If bDeleted Then
                        '-- Did Click On A Vertex; okay, delete it; but verify polygon still has min of 
                        '   three vertices...
                        If Me.m_PolygonEditVertexList.Count > 3 Then
                            ' A ring needs three vertices, so deletion is refused when only three
                            ' remain; with four, removing one leaves a triangle.
                            Me.m_PolygonEditVertexList.RemoveAt(nDeleteIDX)
                        Else
                            MsgBox("Cannot Delete Vertex; Polygon requires at least 3.", MsgBoxStyle.Information, "Error")
                            Exit Sub
                        End If
                        Me.UpdateUI()
                        Me.Map.Refresh()
                    Else
                        '-- Did Not Click On A Vertex; 
                        Dim N As Integer = Me.PolygonEdit_GetNearestEdge(Me.Map.PointToClient(Control.MousePosition).X, Me.Map.PointToClient(Control.MousePosition).Y)
                        ' A negative index means no edge was near enough or the list was empty, so
                        ' the click only beeps.
                        If N < 0 Then
                            Beep()
                            Exit Sub
                        End If
                        Dim ML As MapLine = Nothing          'Line Between Current Vertex & Next Vertex...
                        Dim vertex1, vertex2, vertex3 As MapPoint
                        vertex2 = Nothing : vertex3 = Nothing
                        ' Edge N runs from vertex N to vertex N + 1 and wraps to vertex 0 from the
                        ' last vertex; with 5 vertices and N = 4 the edge goes from 4 to 0.
                        vertex1 = CType(Me.m_PolygonEditVertexList.Item(N), MapPoint)     'Line From Here
                        If N < nVL_CNT - 1 Then
                            vertex2 = Me.m_PolygonEditVertexList.Item(N + 1)              'To The Next
                        Else
                            vertex2 = Me.m_PolygonEditVertexList.Item(0)                  'Or From Last Vertex To First
                        End If
                        '"Vertex" 3 Will Be The Middle Of Line1To2...
                        vertex3 = New MapPoint
                        ' Each coordinate of vertex3 is the edge's midpoint: for X values 10 and 4
                        ' it is 4 + (10 - 4) / 2 = 7. The branch only keeps the difference
                        ' positive, and either order gives the same result.
                        If vertex1.X > vertex2.X Then
                            vertex3.X = vertex2.X + (vertex1.X - vertex2.X) / 2
                        Else
                            vertex3.X = vertex1.X + (vertex2.X - vertex1.X) / 2
                        End If
                        If vertex1.Y > vertex2.Y Then
                            vertex3.Y = vertex2.Y + (vertex1.Y - vertex2.Y) / 2
                        Else
                            vertex3.Y = vertex1.Y + (vertex2.Y - vertex1.Y) / 2
                        End If
                        ' Inserting at N + 1 puts the midpoint between the edge's ends in ring
                        ' order; for the wrapping edge N + 1 equals the count, so the point is
                        ' appended after the last vertex, still between last and first.
                        Me.m_PolygonEditVertexList.Insert(N + 1, vertex3)   'Add Polygon Vertex
                        Me.m_bPolyEditVertexMoved = True
                        Me.UpdateUI()
                        Me.Map.Refresh()
                    End If
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Finds the member polygon containing P by scanning m_Data.m_MemberPoly, skipping expired ones
    ''' by their status at m_dtReferenceDate when the hide-expired box is checked. No hit returns
    ''' Nothing and one hit is returned directly; two or more open FormPolygonSelection so the user
    ''' can choose, and Cancel returns Nothing.
    ''' </summary>
    Private Function GetPolygonFromPoint(ByVal POLY_ARRAY As Hashtable, ByVal P As MapPoint) As PolygonSelection
        '-----------------------------------
        '--  Show All Possible Polygons
        Dim NEW_POLYS As ArrayList = New ArrayList(8)
        Dim bHideExpired As Boolean = Me.CheckBox_HideExpired.Checked
        Dim PolyListEntry As DictionaryEntry
        Dim CurSel As PolygonSelection
        For Each PolyListEntry In Me.m_Data.m_MemberPoly
            CurSel = CType(PolyListEntry.Value, PolygonSelection)
            Dim eStatus As PolygonSelection.PolygonStatus
            eStatus = CurSel.GetStatus(Me.m_dtReferenceDate)
            ' Only Existing_Expired and New_Expired are hidden; polygons with any other status are
            ' still tested for the point.
            If bHideExpired _
             And (eStatus = PolygonSelection.PolygonStatus.Existing_Expired Or eStatus = PolygonSelection.PolygonStatus.New_Expired) Then
                '-- Skip...
            Else
                If CurSel.m_Polygon.IsPointIn(P) Then
                    NEW_POLYS.Add(CurSel)
                End If
            End If
        Next

        '-- If No Polygons Overlap Click, Then Nothing Is Selected...
        If NEW_POLYS.Count = 0 Then
            Return Nothing
        End If

        '-- If Only One Overlapping Polygon Was Selected, Then Check It...
        If NEW_POLYS.Count = 1 Then
            Return CType(NEW_POLYS.Item(0), PolygonSelection)
        End If

        '-- Otherwise, Use The "PolySelector / Detail Form"...
        Dim PolySelector As FormPolygonSelection = New FormPolygonSelection
        PolySelector.m_Polygons = NEW_POLYS
        Dim DR As DialogResult = PolySelector.ShowDialog(Me)
        ' The dialog is disposed on both the Cancel path and the chosen path, and its
        ' m_PolygonSelection is read before Dispose.
        If DR = Windows.Forms.DialogResult.Cancel Then PolySelector.Dispose() : Return Nothing

        '-- Return User Chosen Polygon...
        Dim PolySel As PolygonSelection = PolySelector.m_PolygonSelection
        PolySelector.Dispose()
        Return PolySel
    End Function
    ''' <summary>
    ''' Returns the index of the vertex that starts the edge nearest the pixel point (X, Y), where
    ''' edge i runs from vertex i to vertex i + 1 and the last edge closes back to vertex 0.
    ''' Distances come from MapLine.DistanceToInMiles, and ties keep the earlier edge because only a
    ''' strictly smaller distance replaces the best.
    ''' </summary>
    Private Function PolygonEdit_GetNearestEdge(ByVal X As Integer, ByVal Y As Integer) As Integer

        Dim N As Integer = -1
        Dim P As MapPoint = Nothing
        P = New MapPoint(X, Y, m_MapCoords)

        Dim NUM_PVs As Integer = m_PolygonEditVertexList.Count
        Dim i As Integer
        Dim D As Double = 0.0 'Distance
        For i = 0 To NUM_PVs - 1
            Dim vertex1, vertex2 As MapPoint
            vertex1 = Nothing : vertex2 = Nothing
            Dim objML As MapLine = Nothing
            vertex1 = CType(Me.m_PolygonEditVertexList.Item(i), MapPoint)

            If i < NUM_PVs - 1 Then
                vertex2 = CType(Me.m_PolygonEditVertexList.Item(i + 1), MapPoint)
            Else
                vertex2 = CType(Me.m_PolygonEditVertexList.Item(0), MapPoint)
            End If
            objML = New MapLine(vertex1, vertex2)
            Dim d2 As Double = objML.DistanceToInMiles(P)
            ' The first edge seeds the best distance, so later edges need only a strict
            ' comparison.
            If i = 0 Then
                D = d2
                N = 0
            Else
                If d2 < D Then
                    D = d2
                    N = i
                End If
            End If
        Next

        '-- Picked Best!
        If D > 0.25 Then N = -1
        ' If the closest edge is more than 0.25 miles away the result is -1; with an empty vertex
        ' list the loop never runs, D stays 0 and N stays -1.
        Return N

    End Function

    ''' <summary>
    ''' Copies a polygon's birth, death and remark into both the NEW and CURRENT date pickers and
    ''' checkboxes, then checks the remarks box so later Poly_CopyMod clicks take the remark branch.
    ''' </summary>
    Public Sub CopyPolygonInfo(ByVal objPS As PolygonSelection)

        ' set to polygon start
        If objPS.m_dtBirth.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then
            ' A birth at or before m_GS_EffectiveNow is shown by checking the is-now box; a later
            ' birth goes into the picker and the box is cleared.
            If Not Me.CheckBox_NEW_EffectiveIsNow.Checked Then Me.CheckBox_NEW_EffectiveIsNow.Checked = True
        Else
            Me.DateTime_NEW_Effective.Value = objPS.m_dtBirth
            If Me.CheckBox_NEW_EffectiveIsNow.Checked Then Me.CheckBox_NEW_EffectiveIsNow.Checked = False
        End If

        ' set to polygon end
        If objPS.m_dtDeath.Year = 2050 Then
            ' A death date in year 2050 is shown by checking the never-expires box instead of
            ' filling the picker.
            If Not Me.CheckBox_NEW_ExpireIsNever.Checked Then Me.CheckBox_NEW_ExpireIsNever.Checked = True
        Else
            Dim dtPolygonExpire As Date = objPS.m_dtDeath
            ' The expire value is pushed past both now and the NEW effective date in one-second
            ' steps. A death date already past becomes m_GS_EffectiveNow plus one second, and if
            ' that is still not after EffectiveDateNewGrid it becomes that date plus one second.
            If dtPolygonExpire.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then dtPolygonExpire = Me.m_GS_EffectiveNow.AddSeconds(1)
            If dtPolygonExpire.CompareTo(Me.EffectiveDateNewGrid) <= 0 Then dtPolygonExpire = Me.EffectiveDateNewGrid.AddSeconds(1)
            Me.DateTime_NEW_Expire.Value = dtPolygonExpire
            If Me.CheckBox_NEW_ExpireIsNever.Checked Then Me.CheckBox_NEW_ExpireIsNever.Checked = False
        End If


        If objPS.m_dtBirth.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then
            If Not Me.CheckBox_CURRENT_EffectiveIsNow.Checked Then Me.CheckBox_CURRENT_EffectiveIsNow.Checked = True
        Else
            Me.DateTime_CURRENT_Effective.Value = objPS.m_dtBirth
            If Me.CheckBox_CURRENT_EffectiveIsNow.Checked Then Me.CheckBox_CURRENT_EffectiveIsNow.Checked = False
        End If

        ' set to polygon end
        If objPS.m_dtDeath.Year = 2050 Then
            If Not Me.CheckBox_CURRENT_ExpireIsNever.Checked Then Me.CheckBox_CURRENT_ExpireIsNever.Checked = True
        Else
            Dim dtPolygonExpire As Date = objPS.m_dtDeath
            ' The CURRENT pickers use the same clamping, with a two-second step and
            ' EffectiveDateCurrentGrid as the second bound.
            If dtPolygonExpire.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then dtPolygonExpire = Me.m_GS_EffectiveNow.AddSeconds(2)
            If dtPolygonExpire.CompareTo(Me.EffectiveDateCurrentGrid) <= 0 Then dtPolygonExpire = Me.EffectiveDateCurrentGrid.AddSeconds(2)
            Me.DateTime_CURRENT_Expire.Value = dtPolygonExpire
            If Me.CheckBox_CURRENT_ExpireIsNever.Checked Then Me.CheckBox_CURRENT_ExpireIsNever.Checked = False
        End If

        ' A missing remark clears the default remarks box instead of keeping a remark from an
        ' earlier copy.
        If Not IsNothing(objPS.m_szRemark) Then
            Me.txtDefaultRemarks.Text = objPS.m_szRemark
        Else
            Me.txtDefaultRemarks.Text = ""
        End If

        If Me.CheckBox_PolygonRemarks.Checked = False Then Me.CheckBox_PolygonRemarks.Checked = True

    End Sub
    ''' <summary>
    ''' Does for a grid entry what CopyPolygonInfo does for a polygon, with the same year-2050,
    ''' one-second and two-second rules, and reads the remark from m_szRemarks.
    ''' </summary>
    Public Sub CopyGridInfo(ByVal objGS As GridSelection)

        ' set to polygon start
        If objGS.m_dtBirth.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then
            If Not Me.CheckBox_NEW_EffectiveIsNow.Checked Then Me.CheckBox_NEW_EffectiveIsNow.Checked = True
        Else
            Me.DateTime_NEW_Effective.Value = objGS.m_dtBirth
            If Me.CheckBox_NEW_EffectiveIsNow.Checked Then Me.CheckBox_NEW_EffectiveIsNow.Checked = False
        End If

        ' set to polygon end
        If objGS.m_dtDeath.Year = 2050 Then
            If Not Me.CheckBox_NEW_ExpireIsNever.Checked Then Me.CheckBox_NEW_ExpireIsNever.Checked = True
        Else
            Dim dtPolygonExpire As Date = objGS.m_dtDeath
            If dtPolygonExpire.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then dtPolygonExpire = Me.m_GS_EffectiveNow.AddSeconds(1)
            If dtPolygonExpire.CompareTo(Me.EffectiveDateNewGrid) <= 0 Then dtPolygonExpire = Me.EffectiveDateNewGrid.AddSeconds(1)
            Me.DateTime_NEW_Expire.Value = dtPolygonExpire
            If Me.CheckBox_NEW_ExpireIsNever.Checked Then Me.CheckBox_NEW_ExpireIsNever.Checked = False
        End If


        If objGS.m_dtBirth.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then
            If Not Me.CheckBox_CURRENT_EffectiveIsNow.Checked Then Me.CheckBox_CURRENT_EffectiveIsNow.Checked = True
        Else
            Me.DateTime_CURRENT_Effective.Value = objGS.m_dtBirth
            If Me.CheckBox_CURRENT_EffectiveIsNow.Checked Then Me.CheckBox_CURRENT_EffectiveIsNow.Checked = False
        End If

        ' set to polygon end
        If objGS.m_dtDeath.Year = 2050 Then
            If Not Me.CheckBox_CURRENT_ExpireIsNever.Checked Then Me.CheckBox_CURRENT_ExpireIsNever.Checked = True
        Else
            Dim dtPolygonExpire As Date = objGS.m_dtDeath
            If dtPolygonExpire.CompareTo(Me.m_GS_EffectiveNow) <= 0 Then dtPolygonExpire = Me.m_GS_EffectiveNow.AddSeconds(2)
            If dtPolygonExpire.CompareTo(Me.EffectiveDateCurrentGrid) <= 0 Then dtPolygonExpire = Me.EffectiveDateCurrentGrid.AddSeconds(2)
            Me.DateTime_CURRENT_Expire.Value = dtPolygonExpire
            If Me.CheckBox_CURRENT_ExpireIsNever.Checked Then Me.CheckBox_CURRENT_ExpireIsNever.Checked = False
        End If

        If Not IsNothing(objGS.m_szRemarks) Then
            Me.txtDefaultRemarks.Text = objGS.m_szRemarks
        Else
            Me.txtDefaultRemarks.Text = ""
        End If

        If Me.CheckBox_PolygonRemarks.Checked = False Then Me.CheckBox_PolygonRemarks.Checked = True

    End Sub
    ''' <summary>
    ''' Always returns True without reading any state.
    ''' </summary>
    Public ReadOnly Property GetPlaceMCD() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
