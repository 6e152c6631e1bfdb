' Implements the form's toolbar and side-panel handlers: street-intersection lookup, map
' interaction modes, fixed-altitude zooms, posting and reverting polygon edits, and the effective
' and expire date pickers. Intersection search fills m_Intersection_Points and
' ListBoxIntersections in step, so list index N maps to collection item N+1, and selecting an item
' zooms to and flashes that point. Posting shows a QuickMapPostPoly dialog over the shared m_Data,
' then re-keys the m_MemberPoly and m_MemberPolyUnmodified hashtables to the new polygon IDs.
' RevertChanges rebuilds m_MemberPoly from m_MemberPolyUnmodified. The date handlers keep the
' m_GS_* fields in step with the pickers so that ValidateGridDates can check them against
' m_GS_EffectiveNow.
Option Explicit On 

Imports MapPoint
Imports MemberPolyMaint.Utils
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by both search buttons; the sender picks the query. btnFindIntersection matches the
    ''' fullname field against m_Abbr.ful, and the other button matches fename against m_Abbr.nme.
    ''' Each street line returned is tested against each cross line, and every distinct crossing
    ''' point becomes a numbered list entry.
    ''' </summary>
    Private Sub btnSearchIntersection_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnSearchIntersection.Click, btnFindIntersection.Click
        ' Both boxes must hold non-blank text; whitespace-only input counts as empty because of
        ' Trim.
        If Me.txtSearch_Street.Text.Trim.Length = 0 Or _
            Me.txtSearch_Cross.Text.Trim.Length = 0 Then
            MsgBox("You must specify both a Street and Cross Street.", _
                   MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim lines_Street As New Collection
        Dim lines_Street_Name As New Collection

        Dim lines_Cross As New Collection
        Dim lines_Cross_Name As New Collection

        Dim cmdString As String
        Dim cmd() As String
        Dim Line As PolyMap.MapLine
        Dim Line2 As PolyMap.MapLine
        Dim Street As PolyMap.MapLine
        Dim Cross As PolyMap.MapLine
        Dim Intersections As PolyMap.MapPoints
        Dim Intersection As PolyMap.MapPoint
        Dim PointA As PolyMap.MapPoint

        Dim i As Integer 'street i
        Dim j As Integer 'street j

        Dim co As Integer

        Dim Match As Boolean

        ' The list and m_Intersection_Points are reset together so that their positions stay
        ' aligned for the selection and copy handlers.
        ListBoxIntersections.Items.Clear()

        m_Intersection_Points = New Collection

        m_AllOfStreet = New Collection
        m_AllOfCross = New Collection

        ' abbr is called on the street text before the query so that ful and nme, read while the
        ' command string is built, reflect this input; it is called again later for the cross
        ' street.
        m_Abbr.abbr(txtSearch_Street.Text.Trim)

        If sender Is btnFindIntersection Then
            cmdString = m_Data.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & _
                                                        m_Data.m_szState & ";" & _
                                                        m_Data.m_szCounty & _
                                                        ";roads;" & _
                                                        "fullname:fraddl:toaddl:fraddr:toaddr;" & _
                                                        "fullname='" & m_Abbr.ful & "';True", True)
        Else
            cmdString = m_Data.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & _
                                                    m_Data.m_szState & ";" & _
                                                     m_Data.m_szCounty & _
                                                    ";roads;" & _
                                                    "fullname:fraddl:toaddl:fraddr:toaddr;" & _
                                                    "fename='" & m_Abbr.nme & "';True", True)
        End If

        ' The reply is split on semicolons, and element 0 is skipped by the loop starting at 1;
        ' each later element is handed to the MapLine constructor as one road shape.
        cmd = cmdString.Split(";")

        For i = 1 To cmd.Length - 1
            Line = New PolyMap.MapLine(cmd(i))
            ' Keeps only the first two colon-separated fields of the street name, so the name used
            ' in list items contains one colon; the copy handler relies on that colon.
            Line.Name = Line.Name.Split(":")(0) & ":" & Line.Name.Split(":")(1)
            lines_Street.Add(Line)
            lines_Street_Name.Add(Line.Name)
        Next i

        m_Abbr.abbr(txtSearch_Cross.Text.Trim)

        If sender Is btnFindIntersection Then
            cmdString = m_Data.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & _
                                                        m_Data.m_szState & ";" & _
                                                        m_Data.m_szCounty & _
                                                        ";roads;" & _
                                                        "fullname:fraddl:toaddl:fraddr:toaddr;" & _
                                                        "fullname='" & m_Abbr.ful & "';True", True)
        Else
            cmdString = m_Data.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & _
                                                    m_Data.m_szState & ";" & _
                                                     m_Data.m_szCounty & _
                                                    ";roads;" & _
                                                    "fullname:fraddl:toaddl:fraddr:toaddr;" & _
                                                    "fename='" & m_Abbr.nme & "';True", True)
        End If

        cmd = cmdString.Split(";")

        For j = 1 To cmd.Length - 1
            Line2 = New PolyMap.MapLine(cmd(j))
            ' Cross names keep only the second colon-separated field, so they add no colon to the
            ' list item text.
            Line2.Name = Line2.Name.Split(":")(1)
            lines_Cross.Add(Line2)
            lines_Cross_Name.Add(Line2.Name)
        Next j

        ' co numbers only the points actually added, so the labels run 1, 2, 3 with no gaps even
        ' when duplicates are skipped.
        co = 1

        For Each Street In lines_Street
            For Each Cross In lines_Cross
                ' IntersectsAt returns a MapPoints whose Points is Nothing when the two lines do
                ' not cross; only crossing pairs are coloured and recorded.
                Intersections = Street.IntersectsAt(Cross)

                If Not Intersections.Points Is Nothing Then
                    ' A pen is assigned only when none is set, so a line that crosses several
                    ' others keeps its first pen. The same street is added to m_AllOfStreet once
                    ' for every cross line it meets.
                    If Street.Pen Is Nothing Then Street.Pen = New Pen(Color.MediumSeaGreen, 3)
                    m_AllOfStreet.Add(Street)

                    If Cross.Pen Is Nothing Then Cross.Pen = New Pen(Color.Green, 3)
                    m_AllOfCross.Add(Cross)

                    For Each Intersection In Intersections.Points
                        'check to see if we already have this point listed
                        Match = False
                        ' Points are compared with MapPoint.Equals, so a crossing found through
                        ' several street and cross segment pairs is listed only once.
                        For Each PointA In m_Intersection_Points
                            If PointA.Equals(Intersection) Then
                                Match = True
                                Exit For
                            End If
                        Next PointA

                        If Match = False Then
                            'Match was not found, so add it
                            Intersection.Name = _
                                                CStr(co) & ") " & Street.Name & " & " & Cross.Name
                            m_Intersection_Points.Add(Intersection)
                            ListBoxIntersections.Items.Add(Intersection.Name)
                            co += 1
                        End If
                    Next Intersection
                End If
            Next Cross
        Next Street

        If ListBoxIntersections.Items.Count = 0 Then
            MsgBox("No Intersections Found", MsgBoxStyle.Information, "Lookup")
        End If

        ' The map is refreshed whether or not any intersection was found.
        Map.Refresh()

        ' Selecting the only result raises SelectedIndexChanged, which zooms to it and flashes it
        ' without a click.
        If ListBoxIntersections.Items.Count = 1 Then
            ListBoxIntersections.SelectedIndex = 0
        End If

    End Sub

    Private Sub ListBoxIntersections_SelectedIndexChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles ListBoxIntersections.SelectedIndexChanged
        ' Clearing the list can raise this event with index -1, and that case must not reach the
        ' 1-based Collection lookup below.
        If ListBoxIntersections.SelectedIndex = -1 Then Exit Sub

        Dim pt As PolyMap.MapPoint

        ' Collection is 1-based while the ListBox is 0-based, hence the +1; the two were filled in
        ' the same order.
        pt = m_Intersection_Points.Item(ListBoxIntersections.SelectedIndex + 1)

        ' Altitudes outside 900 to 3000 are reset to 3000 before the zoom. For example, 5000
        ' becomes 3000, while 1000 is kept.
        If m_nAltitude > 3000 Or m_nAltitude < 900 Then
            SetCurrentAltitude(3000)
        End If

        ' Y is passed before X, matching the parameter order that the zoom buttons use: the
        ' vertical centre first, then the horizontal.
        Map_Zoom(m_Data.m_szState, _
                 m_Data.m_szCounty, _
                 pt.Y, _
                 pt.X, _
                 m_nAltitude.ToString, _
                 Map, _
                 m_MapCoords)

        ' The previous flash shape is reset before the new ellipse is added, so only the selected
        ' point flashes.
        FlashReset()

        ' Draws an 8 by 8 pixel circle centred on the point: the -4 offsets move the bounding
        ' box's corner half its size up and left. The pixel position uses m_MapCoords after the
        ' Map_Zoom call.
        m_FlashPt.AddEllipse(pt.ToPixPointF(m_MapCoords).X - 4, pt.ToPixPointF(m_MapCoords).Y - 4, 8, 8)

        FlasherStart()

    End Sub


    Private Sub btnIntersectionCopy_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnIntersectionCopy.Click

        If ListBoxIntersections.SelectedIndex = -1 Then Exit Sub

        'search boxes should be populated with the streets selected
        Dim item_Text As String
        Dim streets() As String

        ' Item text has the form "n) street:part & cross". Splitting on ":" and taking element 1
        ' leaves "part & cross", and splitting that on "&" gives the two names placed in the
        ' search boxes.
        item_Text = CStr(ListBoxIntersections.Items.Item(ListBoxIntersections.SelectedIndex))

        streets = item_Text.Split(":")(1).Split("&")

        Me.txtSearch_Street.Text = streets(0).Trim
        Me.txtSearch_Cross.Text = streets(1).Trim

    End Sub


    Private Sub btnModeMeasure_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnModeMeasure.Click
        ' A new mode click starts with an empty measurement collection, so earlier measurements
        ' are dropped.
        m_Measures = Nothing
        m_Measures = New Collection
        ' Each mode button sets m_FormMode and the matching map cursor, then calls UpdateUI and
        ' refreshes the map so the toolbar and the drawing match the mode.
        m_FormMode = QuickMapMode.Measure
        Map.Cursor = m_Cursor_Measure

        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeBullseye_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnModeBullseye.Click
        m_FormMode = QuickMapMode.Bullseye
        Map.Cursor = m_Cursor_Bullseye

        UpdateUI()
        Map.Refresh()

    End Sub

    Private Sub btnModeIdentifyPlace_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnModeIdentifyPlace.Click
        m_FormMode = QuickMapMode.ID_Place
        Map.Cursor = m_Cursor_IdentifyPlace

        UpdateUI()
        Map.Refresh()
    End Sub


    Private Sub btnModeIdentify_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnModeIdentify.Click
        m_FormMode = QuickMapMode.Idenfity
        Map.Cursor = m_Cursor_Identify

        UpdateUI()
        Map.Refresh()

    End Sub

    Private Sub btnModeMove_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnModeMove.Click
        m_FormMode = QuickMapMode.Move
        Map.Cursor = m_Cursor_Move

        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnZoom1_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnZoom1.Click
        ' SetCurrentAltitude is called before m_nAltitude is read for Map_Zoom. The centre is Top
        ' - Height/2 and Left + Width/2, so the view stays centred. For example, Top 40 and Height
        ' 2 give a vertical centre of 39.
        Me.SetCurrentAltitude(1000)
        Me.Map_Zoom(m_Data.m_szState, _
                      m_Data.m_szCounty, _
                      Me.m_MapCoords.Top - Me.m_MapCoords.Height / 2, _
                      Me.m_MapCoords.Left + Me.m_MapCoords.Width / 2, _
                      Me.m_nAltitude.ToString, _
                      Me.Map, _
                      Me.m_MapCoords)
        Me.Map.Refresh()
        UpdateUI()
    End Sub

    Private Sub btnZoom2_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnZoom2.Click
        Me.SetCurrentAltitude(2000)
        Me.Map_Zoom(m_Data.m_szState, _
                      m_Data.m_szCounty, _
                      Me.m_MapCoords.Top - Me.m_MapCoords.Height / 2, _
                      Me.m_MapCoords.Left + Me.m_MapCoords.Width / 2, _
                      Me.m_nAltitude.ToString, _
                      Me.Map, _
                      Me.m_MapCoords)
        Me.Map.Refresh()
        UpdateUI()
    End Sub

    Private Sub btnZoom3_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnZoom3.Click
        Me.SetCurrentAltitude(3000)
        Me.Map_Zoom(m_Data.m_szState, _
                      m_Data.m_szCounty, _
                      Me.m_MapCoords.Top - Me.m_MapCoords.Height / 2, _
                      Me.m_MapCoords.Left + Me.m_MapCoords.Width / 2, _
                      Me.m_nAltitude.ToString, _
                      Me.Map, _
                      Me.m_MapCoords)
        Me.Map.Refresh()
        UpdateUI()
    End Sub


    Private Sub btnZoom4_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnZoom4.Click
        Me.SetCurrentAltitude(4000)
        Me.Map_Zoom(m_Data.m_szState, _
                      m_Data.m_szCounty, _
                      Me.m_MapCoords.Top - Me.m_MapCoords.Height / 2, _
                      Me.m_MapCoords.Left + Me.m_MapCoords.Width / 2, _
                      Me.m_nAltitude.ToString, _
                      Me.Map, _
                      Me.m_MapCoords)
        Me.Map.Refresh()
        UpdateUI()
    End Sub


    Private Sub btnZoom5_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnZoom5.Click
        Me.SetCurrentAltitude(5000)
        Me.Map_Zoom(m_Data.m_szState, _
                      m_Data.m_szCounty, _
                      Me.m_MapCoords.Top - Me.m_MapCoords.Height / 2, _
                      Me.m_MapCoords.Left + Me.m_MapCoords.Width / 2, _
                      Me.m_nAltitude.ToString, _
                      Me.Map, _
                      Me.m_MapCoords)
        Me.Map.Refresh()
        UpdateUI()
    End Sub


    Private Sub btnZoomCounty_Click( _
               ByVal sender As System.Object, _
               ByVal e As System.EventArgs _
               ) Handles btnZoomCounty.Click
        ' The county view passes altitude -1 with coordinates 0, 0 instead of the current centre.
        Me.SetCurrentAltitude(-1)
        Me.Map_Zoom(m_Data.m_szState, _
                      m_Data.m_szCounty, _
                      0, _
                      0, _
                      Me.m_nAltitude.ToString, _
                      Me.Map, _
                      Me.m_MapCoords)
        Me.Map.Refresh()
        UpdateUI()
    End Sub

    Private Sub btnSaveChanges_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) _
                             Handles btnSaveChanges.Click

        Dim NeedToDeleteSomething As Boolean
        Dim oEntry As DictionaryEntry


        If MsgBox( _
            "Post Polygon Changes To Server?", _
            MsgBoxStyle.Question + MsgBoxStyle.OkCancel, _
            "Confirm" _
            ) = MsgBoxResult.Cancel Then Exit Sub

        ' m_bPosting stays True from before the post dialog opens until the IDs are reconciled and
        ' the UI is refreshed.
        m_bPosting = True

        Dim frmPost As New QuickMapPostPoly

        ' The post form works on the same m_Data object, and the re-keying loop below reads what
        ' it leaves in m_MemberPoly.
        frmPost.m_Data = Me.m_Data

        frmPost.ShowDialog(Me)
        frmPost.Dispose()

        'remove all Modified == False that have modifiedBeforeID != 0 after pushed
        NeedToDeleteSomething = True
        ' A Hashtable cannot be changed while For Each walks it, so the loop exits after each
        ' re-key and the While starts a fresh pass. It ends once a whole pass re-keys nothing;
        ' each visited entry has m_nPolygonID_BeforePost set to 0 and cannot match again.
        While NeedToDeleteSomething = True
            NeedToDeleteSomething = False

            For Each oEntry In Me.m_Data.m_MemberPoly
                Dim oPolySel As PolygonSelection = oEntry.Value
                Dim oPolySelBefore As PolygonSelection
                If Not oPolySel.m_bModified Then
                    ' Only unmodified entries that still carry a pre-post ID are re-keyed.
                    ' Example: an entry posted under old ID 12 that now has ID 57 is removed under
                    ' key 12 and added again under key 57.
                    If oPolySel.m_nPolygonID_BeforePost <> 0 Then

                        'make a PolySelection FROM oPolySel
                        'find the OLD ID within m_MemberPolyUnmodified, remove it, add new one
                        'find the OLD ID within m_MemberPoly, remove it, add new one

                        oPolySelBefore = New PolygonSelection(oPolySel)


                        ' The copy, not oPolySel itself, goes into the unmodified table, so the
                        ' two tables do not share this object.
                        If Me.m_Data.m_MemberPolyUnmodified.ContainsKey(oPolySelBefore.m_nPolygonID_BeforePost) Then
                            'previously loaded when map identification
                            Me.m_Data.m_MemberPolyUnmodified.Remove(oPolySelBefore.m_nPolygonID_BeforePost)
                            Me.m_Data.m_MemberPolyUnmodified.Add(oPolySelBefore.m_nPolygonID, oPolySelBefore)
                            NeedToDeleteSomething = True
                        End If

                        If Me.m_Data.m_MemberPoly.ContainsKey(oPolySel.m_nPolygonID_BeforePost) Then
                            'previously loaded when map identification
                            Me.m_Data.m_MemberPoly.Remove(oPolySel.m_nPolygonID_BeforePost)
                            Me.m_Data.m_MemberPoly.Add(oPolySel.m_nPolygonID, oPolySel)

                            ' If the unmodified table had no entry under the old ID, the copy is
                            ' still added under the new ID so that RevertChanges can rebuild this
                            ' polygon.
                            If Not Me.m_Data.m_MemberPolyUnmodified.ContainsKey(oPolySelBefore.m_nPolygonID) Then
                                Me.m_Data.m_MemberPolyUnmodified.Add(oPolySelBefore.m_nPolygonID, oPolySelBefore)
                            End If

                            NeedToDeleteSomething = True
                        End If

                        oPolySelBefore.m_nPolygonID_BeforePost = 0


                    End If
                End If
                oPolySel.m_nPolygonID_BeforePost = 0 'clear no matter what
                If NeedToDeleteSomething Then Exit For
            Next

        End While

        ' Resets the baseline for the "is now" checkboxes and the Validating handlers, so dates
        ' set after a post are checked against the time of the post.
        m_GS_EffectiveNow = Now

        UpdateUI()

        Map.Refresh()

        m_bPosting = False

    End Sub


    Private Sub btnSearchPanel_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnSearchPanel.Click
        m_bSearchTabOpen = Not m_bSearchTabOpen

        PanelLeft.Visible = m_bSearchTabOpen

        ' When open, the map starts after the panel with a gap equal to the panel's own left
        ' margin. For example, Left 4 and Width 200 give Map.Left 208, and the map's right edge
        ' stays at PanelBottom's right edge.
        If m_bSearchTabOpen Then
            btnSearchPanel.FlatStyle = FlatStyle.Flat

            Map.Left = PanelLeft.Left + PanelLeft.Width + PanelLeft.Left
            Map.Width = (PanelBottom.Left + PanelBottom.Width) - (PanelLeft.Left + PanelLeft.Width + PanelLeft.Left)

            btnSearchPanel.Text = "Hide"
        Else
            btnSearchPanel.FlatStyle = FlatStyle.Standard

            Map.Left = PanelLeft.Left
            Map.Width = (PanelBottom.Left + PanelBottom.Width) - PanelLeft.Left

            btnSearchPanel.Text = "Show"


        End If

    End Sub


    Private Sub btnMapLegend_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnMapLegend.Click

        Dim frmLegend As New QuickMapColorLegend
        Dim i As Integer

        frmLegend.m_Color_New_Grid = m_Pen_New_Grid.Color
        frmLegend.m_Color_Expired_Grid = m_Pen_Expired_Grid.Color
        frmLegend.m_Color_Existing_Grid = m_Pen_Existing_Grid.Color
        frmLegend.m_Color_New_Poly = m_Pen_New_Poly.Color
        frmLegend.m_Color_Existing_Poly = m_Pen_Existing_Poly.Color
        frmLegend.m_Color_Expired_Poly = m_Pen_Expired_Poly.Color

        ' Exactly ten grid brushes and ten polygon brushes are copied (indices 0 to 9), so both
        ' brush arrays on each form need at least ten slots.
        For i = 0 To 9
            frmLegend.m_Brushes_Grids(i) = m_Brushes_Grids(i)
            frmLegend.m_Brushes_Poly(i) = m_Brushes_Poly(i)
        Next

        frmLegend.ShowDialog(Me)
        frmLegend.Dispose()


    End Sub

    Private Sub btnModeDateView_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnModeDateView.Click

        Dim frmView As New QuickMapDateView

        frmView.m_DateView = m_dtDateView

        ' Cancel leaves m_dtDateView and the current mode unchanged; only OK applies the chosen
        ' date and switches to DateView mode.
        If frmView.ShowDialog(Me) = DialogResult.Cancel Then
            frmView.Dispose()
            Exit Sub
        End If

        m_dtDateView = frmView.m_DateView
        frmView.Dispose()

        m_FormMode = QuickMapMode.DateView
        UpdateUI()
        Map.Refresh()

    End Sub

    ''' <summary>
    ''' Toggling grid names, grid dates or county grids only repaints the map.
    ''' </summary>
    Private Sub CheckBoxGridNames_CheckedChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles CheckBoxGridNames.CheckedChanged
        Map.Refresh()
    End Sub

    Private Sub CheckBoxGridDates_CheckedChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles CheckBoxGridDates.CheckedChanged
        Map.Refresh()
    End Sub

    Private Sub btnRevertChanges_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnRevertChanges.Click

        Dim szMsg As String
        Dim currentCursor As Cursor

        szMsg = "Revert/Undo all changes made during this session?"

        If MsgBox(szMsg, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Discard Changes") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' The previous cursor is saved and put back after the rebuild, instead of always resetting
        ' to the default.
        currentCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        'moved code to subroutine
        RevertChanges()


        Me.Map.Refresh()

        UpdateUI()

        Me.Cursor = currentCursor

    End Sub

    ''' <summary>
    ''' Discards every entry in m_MemberPoly and rebuilds it from m_MemberPolyUnmodified. Each entry
    ''' is rebuilt through the PolygonSelection copy constructor rather than sharing the stored
    ''' object. The copy's m_nPolygonID is used as the key, and Hashtable.Add throws if two entries
    ''' have the same ID.
    ''' </summary>
    Private Sub RevertChanges()
        Dim oEntry As DictionaryEntry
        Dim mcHtMP As Hashtable
        Dim mcHtMPU As Hashtable

        mcHtMP = m_Data.m_MemberPoly
        mcHtMPU = m_Data.m_MemberPolyUnmodified

        mcHtMP.Clear()

        For Each oEntry In mcHtMPU
            Dim oPolySel As PolygonSelection
            Dim oCopyPolySel As PolygonSelection
            oPolySel = oEntry.Value
            oCopyPolySel = New PolygonSelection(oPolySel)
            mcHtMP.Add(oCopyPolySel.m_nPolygonID, oCopyPolySel)
        Next

    End Sub

    Private Sub CheckBoxCountyGrids_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCountyGrids.CheckedChanged
        Map.Refresh()
    End Sub

    Private Sub btnClearElements_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles btnClearElements.Click
        ' Clears the drawn helper items and leaves the polygon data untouched. The jump-to points
        ' get new empty MapPoint objects, and the quad jump is set to Nothing.
        m_Bullseye.Clear()

        m_AllOfStreet = New Collection
        m_AllOfCross = New Collection
        m_Highlighted = New Collection
        m_Blocks = New Collection

        m_ptJumpToLatLong = New PolyMap.MapPoint
        m_ptJumpToGrid = New PolyMap.MapPoint
        m_ptJumpToPoly = New PolyMap.MapPoint
        m_polyJumpToQuad = Nothing

        m_Measures = New Collection
        DistanceDraw = New PolyMap.MapLine


        'LevelOfServicePoly rings
        If m_TR.Count > 0 Then
            m_TR.Clear()
        End If

        If m_TRS.Count > 0 Then
            m_TRS.Clear()
        End If

        Me.Map.Refresh()
    End Sub

    ''' <summary>
    ''' Runs four checks in order and returns False on the first failure, after showing its message.
    ''' An effective date is checked against m_GS_EffectiveNow only when its "is now" flag is off.
    ''' Expire dates must be strictly later than the effective date, so equal dates fail here. The
    ''' Validating handlers accept equal dates because they use a strict less-than.
    ''' </summary>
    Private Function ValidateGridDates() As Boolean

        'if is Now, then must have changedd to now, so use now
        'if is never, then okay... 

        If Not m_bGS_New_EffectiveDateIsNow Then
            If m_GS_New_EffectiveDate.CompareTo(m_GS_EffectiveNow) < 0 Then
                MsgBox(String.Format( _
                  "Invalid Effective Date For New Polygon Selections!{0}{0}" & _
                  "Error: Effective Date is Before NOW", vbCrLf), _
                  MsgBoxStyle.Exclamation, _
                  "Operation Cancelled")
                Return False
            End If
        End If

        If m_GS_New_ExpireDate.CompareTo(EffectiveDateNewGrid) <= 0 Then
            MsgBox(String.Format( _
                "Invalid Expire Date For New Polygon Selections!{0}{0}" & _
                "Error: Expire Date is Before Effective Date", vbCrLf), _
                MsgBoxStyle.Exclamation, _
                "Operation Cancelled" _
                )
            Return False
        End If

        If Not m_bGS_Current_EffectiveDateIsNow Then
            If m_GS_Current_EffectiveDate.CompareTo(m_GS_EffectiveNow) < 0 Then
                MsgBox(String.Format( _
                  "Invalid Effective Date For Existing Polygon Selections!{0}{0}" & _
                  "Error: Effective Date is Before NOW", vbCrLf), _
                  MsgBoxStyle.Exclamation, _
                  "Operation Cancelled" _
                )
                Return False
            End If
        End If

        If m_GS_Current_ExpireDate.CompareTo(EffectiveDateCurrentGrid) <= 0 Then
            MsgBox(String.Format( _
                "Invalid Expire Date For Existing Polygon Selections!{0}{0}" & _
                "Error: Expire Date is Before Effective Date", vbCrLf), _
                MsgBoxStyle.Exclamation, _
                "Operation Cancelled" _
            )
            Return False
        End If

        Return True

    End Function

    Private Sub DateTime_NEW_Effective_ValueChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles DateTime_NEW_Effective.ValueChanged
        ' Mirrors the picker into the field read by ValidateGridDates; the Validating handler, not
        ' this one, rejects early dates.
        m_GS_New_EffectiveDate = DateTime_NEW_Effective.Value
    End Sub

    Private Sub DateTime_NEW_Effective_Validating(ByVal sender As Object, _
                ByVal e As CancelEventArgs) _
                Handles DateTime_NEW_Effective.Validating

        ' Setting e.Cancel keeps focus in the picker until a date no earlier than
        ' m_GS_EffectiveNow is entered.
        ' A disabled picker is skipped: Mono validates every picker on closing, disabled ones too.
        If DateTime_NEW_Effective.Enabled AndAlso DateTime_NEW_Effective.Value.CompareTo(m_GS_EffectiveNow) < 0 Then
            MsgBox("Effective Date For New Polygons Cannot Be Before NOW!", MsgBoxStyle.Exclamation, "Invalid Date")
            e.Cancel = True
        End If

    End Sub

    Private Sub CheckBox_NEW_EffectiveIsNow_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles CheckBox_NEW_EffectiveIsNow.CheckedChanged

        ' Checking the box disables the picker and pins the date to m_GS_EffectiveNow. Unchecking
        ' it goes back to the picker's current value.
        If CheckBox_NEW_EffectiveIsNow.Checked Then
            DateTime_NEW_Effective.Enabled = False
            m_bGS_New_EffectiveDateIsNow = True
            m_GS_New_EffectiveDate = m_GS_EffectiveNow
        Else
            DateTime_NEW_Effective.Enabled = True
            m_bGS_New_EffectiveDateIsNow = False
            m_GS_New_EffectiveDate = DateTime_NEW_Effective.Value
        End If

    End Sub

    Private Sub DateTime_NEW_Expire_ValueChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles DateTime_NEW_Expire.ValueChanged
        m_GS_New_ExpireDate = DateTime_NEW_Expire.Value
    End Sub

    Private Sub DateTime_NEW_Expire_Validating(ByVal sender As Object, _
                ByVal e As CancelEventArgs) _
                Handles DateTime_NEW_Expire.Validating

        ' Rejects an expire date earlier than EffectiveDateNewGrid while the picker is enabled.
        ' Setting Cancel keeps focus on the picker.
        If DateTime_NEW_Expire.Enabled AndAlso DateTime_NEW_Expire.Value.CompareTo(EffectiveDateNewGrid) < 0 Then
            MsgBox("Expires Date For New Polygons Cannot Be Before Effective Date!", MsgBoxStyle.Exclamation, "Invalid Date")
            e.Cancel = True
        End If

    End Sub

    Private Sub CheckBox_NEW_ExpireIsNever_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles CheckBox_NEW_ExpireIsNever.CheckedChanged

        ' Checking "never" disables the picker and assigns the fixed 2050 date, which
        ' ValidateGridDates then compares with the effective date. Unchecking it takes the
        ' picker's value again.
        If CheckBox_NEW_ExpireIsNever.Checked Then
            DateTime_NEW_Expire.Enabled = False
            m_bGS_New_ExpireDateIsNever = True
            m_GS_New_ExpireDate = New Date(2050, 1, 1, 15, 0, 0)
        Else
            DateTime_NEW_Expire.Enabled = True
            m_bGS_New_ExpireDateIsNever = False
            m_GS_New_ExpireDate = DateTime_NEW_Expire.Value
        End If

    End Sub


    Private Sub DateTime_CURRENT_Effective_ValueChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles DateTime_CURRENT_Effective.ValueChanged
        ' Mirrors the picker for existing selections, just as the new-selection handler does for
        ' its own field.
        m_GS_Current_EffectiveDate = DateTime_CURRENT_Effective.Value
    End Sub

    Private Sub DateTime_CURRENT_Effective_Validating(ByVal sender As Object, _
            ByVal e As CancelEventArgs) _
            Handles DateTime_CURRENT_Effective.Validating

        ' Rejects an effective date earlier than m_GS_EffectiveNow while the picker is enabled; a
        ' disabled picker is pinned by its checkbox.
        If DateTime_CURRENT_Effective.Enabled AndAlso DateTime_CURRENT_Effective.Value.CompareTo(m_GS_EffectiveNow) < 0 Then
            MsgBox("Effective Date For Current Grids Cannot Be Before NOW!", MsgBoxStyle.Exclamation, "Invalid Date")
            e.Cancel = True
        End If

    End Sub


    Private Sub CheckBox_CURRENT_EffectiveIsNow_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles CheckBox_CURRENT_EffectiveIsNow.CheckedChanged

        ' When checked, the existing-selection effective date follows m_GS_EffectiveNow as it was
        ' when the box was checked. A later post updates m_GS_EffectiveNow but not this field.
        If CheckBox_CURRENT_EffectiveIsNow.Checked Then
            DateTime_CURRENT_Effective.Enabled = False
            m_bGS_Current_EffectiveDateIsNow = True
            m_GS_Current_EffectiveDate = m_GS_EffectiveNow
        Else
            DateTime_CURRENT_Effective.Enabled = True
            m_bGS_Current_EffectiveDateIsNow = False
            m_GS_Current_EffectiveDate = DateTime_CURRENT_Effective.Value
        End If

    End Sub

    Private Sub DateTime_CURRENT_Expire_ValueChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles DateTime_CURRENT_Expire.ValueChanged
        m_GS_Current_ExpireDate = DateTime_CURRENT_Expire.Value
    End Sub

    Private Sub DateTime_CURRENT_Expire_Validating(ByVal sender As Object, _
            ByVal e As CancelEventArgs) _
            Handles DateTime_CURRENT_Expire.Validating

        ' Compares with EffectiveDateCurrentGrid, so the expire date cannot be earlier than the
        ' effective date for existing selections.
        If DateTime_CURRENT_Expire.Enabled AndAlso DateTime_CURRENT_Expire.Value.CompareTo(EffectiveDateCurrentGrid) < 0 Then
            MsgBox("Expires Date For Current Grids Cannot Be Before Effective Date!", MsgBoxStyle.Exclamation, "Invalid Date")
            e.Cancel = True
        End If

    End Sub

    Private Sub CheckBox_CURRENT_ExpireIsNever_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles CheckBox_CURRENT_ExpireIsNever.CheckedChanged

        ' Uses the same fixed 2050 date as the new-selection "never" checkbox, with the picker
        ' disabled while the box is checked.
        If CheckBox_CURRENT_ExpireIsNever.Checked Then
            DateTime_CURRENT_Expire.Enabled = False
            m_bGS_Current_ExpireDateIsNever = True
            m_GS_Current_ExpireDate = New Date(2050, 1, 1, 15, 0, 0)
        Else
            DateTime_CURRENT_Expire.Enabled = True
            m_bGS_Current_ExpireDateIsNever = False
            m_GS_Current_ExpireDate = DateTime_CURRENT_Expire.Value
        End If

    End Sub


End Class
