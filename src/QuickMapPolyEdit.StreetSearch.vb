' Holds the map form's grid, key-mode, resize and street-search handlers, which share the member
' data in m_Data, the current mode fields and the search state. Grid outlines come from two
' places: GetGridsForPoly sends a command string through m_Data.m_AppData.m_Newtin, while the G
' key draws the grids MapGrid returns for each member polygon. A Shift press saves the current
' mode and switches to Move, and releasing Shift restores it, with SetMapCursorForCurrentMode
' keeping the cursor in step. Both search buttons fill m_StreetSearchParam, show
' QuickMapSearchStreets modally and read its results back from m_StreetSearchParam. Those results
' rebuild m_StreetsList, which the list box click later uses to zoom to a street and flash it.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MemberPolyMaint.PolyMap
Imports MemberPolyMaint.ESRI

Partial Public Class QuickMapPolyEdit

    Inherits System.Windows.Forms.Form

    'Cursors

    'Polygon Flash

#Region "Member Data - GRID SELECT"
    ''' <summary>
    ''' Returns an ID one below the smallest ID among the member polygons, counting 0 as a floor, so
    ''' the result is always negative and lower than every existing ID. For example, IDs 5, -2 and
    ''' -7 give -8, and an empty m_MemberPoly gives -1.
    ''' </summary>
    Public Function GetNewPolygonID() As Long
        Dim de As DictionaryEntry
        Dim nResult As Long = 0
        Dim val As PolygonSelection
        For Each de In m_Data.m_MemberPoly
            val = CType(de.Value, PolygonSelection)
            ' Positive IDs never lower nResult, because it starts at 0.
            If (val.m_nPolygonID < nResult) Then nResult = val.m_nPolygonID
        Next de
        nResult -= 1
        Return nResult
    End Function

#End Region

    ''' <summary>
    ''' Builds the query from state, county and the polygon's string form, and passes 0 as the
    ''' buffer and False as the last argument. It splits the reply on ";", makes a MapPoly from each
    ''' field after the first, styles it orange and keys it by its Name. A duplicate name makes
    ''' Collection.Add throw.
    ''' </summary>
    Public Function GetGridsForPoly(state As String, county As String, poly As MapPoly) As Collection
        With m_Data.m_AppData.m_Newtin
            Dim szResult As String = .GetCommand("QMcmd;intersectshapes;" & state & ";" & county & ";grids;name;name<>'';" & poly.ToString() & ";0;False", True) '.Buffer 0 means it is considered intersect only as all grids same AREA (Square) so buffering is useless, 
            Dim mygrids As New Collection
            Dim szSplits() As String
            szSplits = Split(szResult, ";")
            Dim lo, hi, i As Integer, Val As MapPoly
            ' Field 0 of the reply is never turned into a shape. An empty reply splits into one
            ' field, so the loop does not run and an empty collection is returned.
            lo = 1
            hi = szSplits.Length - 1
            For i = lo To hi
                Val = New MapPoly(szSplits(i))
                Val.Pen = New Pen(Color.Orange, 3)
                Val.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.Orange, Color.Transparent)
                mygrids.Add(Val, Val.Name, Nothing, Nothing)
            Next i
            Return mygrids
        End With
    End Function
#Region "Form Events"
    Private Sub QuickMapPolyEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Choosing Cancel keeps the form open and returns before the lock is deleted. The lock is
        ' released only when the form closes in edit mode.
        If PolygonSelectionModified() Then
            If MsgBox(String.Format("Polygon Selection Modified.{0}{0}Exit without saving?", vbCrLf), MsgBoxStyle.Information + MsgBoxStyle.OKCancel) = MsgBoxResult.Cancel Then e.Cancel = True : Return
        End If


        If m_bReadOnly = False Then
            Dim szErrMsg As String
            ' The error message this returns in szErrMsg is not checked.
            m_Data.m_AppData.m_Newtin.Lock_Delete(m_szLockString, szErrMsg)
        End If
    End Sub
#End Region

#Region "Form Key Events - Ctrl/Shift Modes"
    Friend Sub QuickMapPolyEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shift on its own counts only in gridding mode, and only if Ctrl and Alt are not also
        ' held.
        If IsFormInGriddingMode() AndAlso e.KeyCode = Keys.ShiftKey AndAlso e.Control = False AndAlso e.Alt = False Then
            m_bShiftMode = True
            ' The mode before the switch to Move is saved so that KeyUp can restore it.
            m_FormModeLast = m_FormMode
            m_FormMode = QuickMapMode.Move
            SetMapCursorForCurrentMode()
        End If

        ' m_bCtrlMode is tracked in every mode and cleared in KeyUp.
        If e.KeyCode = Keys.ControlKey Then
            m_bCtrlMode = True
        End If

    End Sub

    ''' <summary>
    ''' Sets the map cursor from m_FormMode alone. Any mode not listed here gets the default cursor,
    ''' and both line-drawing modes share the same cursor.
    ''' </summary>
    Private Sub SetMapCursorForCurrentMode()
        Select Case m_FormMode
            Case QuickMapMode.Move
                Map.Cursor = m_Cursor_Move

            Case QuickMapMode.Poly_Del
                Map.Cursor = m_Cursor_Poly_Del
            Case QuickMapMode.Poly_ModRemarks
                Map.Cursor = m_Cursor_Poly_ModRemarks
            Case QuickMapMode.Poly_CopySelect
                Map.Cursor = m_Cursor_Poly_Copy
            Case QuickMapMode.Poly_CopyMod
                Map.Cursor = m_Cursor_Poly_Modify
            Case QuickMapMode.Poly_Undo
                Map.Cursor = m_Cursor_Poly_Undo

            '******************************
            '*** IDENTIFY

            Case QuickMapMode.Idenfity
                Map.Cursor = m_Cursor_Identify
            Case QuickMapMode.ID_Place
                Map.Cursor = m_Cursor_IdentifyPlace
            Case QuickMapMode.Bullseye
                Map.Cursor = m_Cursor_Bullseye
            Case QuickMapMode.Measure
                Map.Cursor = m_Cursor_Measure

            '*******************************
            '*** POLYGON DRAW/EDIT

            Case QuickMapMode.PolygonDraw
                Map.Cursor = m_Cursor_PolygonDrawCircle
            Case QuickMapMode.PolygonEditSel
                Map.Cursor = m_Cursor_PolygonSelect
            Case QuickMapMode.PolygonEdit
                Map.Cursor = m_Cursor_PolygonEdit

            Case QuickMapMode.PolygonDrawFreehand
                Map.Cursor = m_Cursor_PDraw
            Case QuickMapMode.PolygonDrawLinesFreehand
                Map.Cursor = m_Cursor_LDraw
            Case QuickMapMode.PolygonDrawLines
                Map.Cursor = m_Cursor_LDraw

            Case QuickMapMode.PlaceFlag
                Map.Cursor = m_Cursor_FlagAdd

            Case Else
                Map.Cursor = System.Windows.Forms.Cursors.Default
        End Select

    End Sub

    Friend Sub QuickMapPolyEdit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' The mode is restored only if the form is still in Move when Shift is released. If the
        ' mode was changed while Shift was held, m_bShiftMode stays set and the saved mode is left
        ' unused.
        If m_FormMode = QuickMapMode.Move AndAlso e.KeyCode = Keys.ShiftKey AndAlso e.Control = False AndAlso e.Alt = False AndAlso m_bShiftMode = True Then
            m_bShiftMode = False
            m_FormMode = m_FormModeLast

            SetMapCursorForCurrentMode()
        End If

        If e.KeyCode = Keys.ControlKey Then
            m_bCtrlMode = False
        End If

        ' G draws the grid outlines straight onto a Graphics created from the map control, which
        ' is then disposed.
        If e.KeyCode = Keys.G Then
            Dim G As Graphics = Me.Map.CreateGraphics
            Me.RenderQMGridsForPolygons(G)
            G.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' For each member polygon, asks MapGrid for its grids with an argument of 0. It then converts
    ''' every part of every grid to pixel points through m_MapCoords and outlines it in orchid.
    ''' </summary>
    Private Sub RenderQMGridsForPolygons(ByRef G As Graphics)
        '************************************************************************************
        '***
        '*** SET UP CO-ORDINATES
        '***
        Dim mc As New MapGrid
        Dim de As DictionaryEntry
        Dim MPS() As MapPoly
        Dim i As Integer
        Dim PSel As PolygonSelection
        Dim Pen As Pen = Pens.Orchid
        '***** DRAW EXISTING POLYGONS *****
        Dim PX As MapPoints
        Dim P As MapPoly
        Dim ptf() As PointF

        ' Any exception silently ends the drawing, so polygons after the failing one get no
        ' outlines.
        Try
            For Each de In m_Data.m_MemberPoly
                PSel = de.Value
                MPS = mc.Get_Grids(PSel.m_Polygon, 0)
                For i = 0 To UBound(MPS)
                    P = MPS(i)
                    For Each PX In P.Parts.Part
                        ptf = PX.ToPixPointF(m_MapCoords)
                        G.DrawPolygon(Pen, ptf)
                    Next PX
                Next i
            Next de
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes, grids that are new selections are removed outright. Existing grids keep
    ''' m_dtBirth, and both of their other dates are set to m_GS_EffectiveNow.
    ''' </summary>
    Private Sub FN_ClearAllGrids()
        If MsgBox("Do you really want to CLEAR all selected grids in the county?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim de As DictionaryEntry
        Dim ar As New ArrayList(512)
        Dim val As GridSelection
        For Each de In m_Data.m_MemberGrids
            val = de.Value
            If val.m_bNewSelection Then
                ' Removal waits until the loop ends, because changing m_MemberGrids while it is
                ' being enumerated would break the For Each. The name must match the key for
                ' Remove to find the entry.
                ar.Add(val.m_szName) 'Add to "Remove List".. For the Collection
            Else
                val.Update(val.m_dtBirth, m_GS_EffectiveNow, m_GS_EffectiveNow)
            End If
        Next de
        Dim szItem As String
        For Each szItem In ar
            m_Data.m_MemberGrids.Remove(szItem)
        Next szItem
        Me.Cursor = Cursors.Default
        UpdateUI()
        Map.Refresh()
    End Sub
#End Region

    Private Sub CheckBox_HideGrids_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_HideGrids.CheckedChanged
        Map.Refresh()
    End Sub


    Private Sub Map_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map.SizeChanged
        ' Before the form has finished loading, size changes are ignored.
        If m_bFormLoadFinished = False Then Exit Sub  'Don't event this at all till the form is fully loaded (NO data yet anyway)

        If Me.WindowState = FormWindowState.Minimized Then
            m_bMinimized = True
            Exit Sub
        End If

        ' On the first size change after a minimize, nothing more is done if the window state is
        ' the same as before the minimize.
        If m_bMinimized Then
            'Look for Maximize
            'Maximize Event
            m_bMinimized = False
            If Me.WindowState = m_LastWindowState Then Exit Sub  'Sometimes Minimize/Maximize gets fired twice in a row rapidly (on Call of .Invalidate) .. The WindowsStates will be UNCHANGED
        End If
        m_LastWindowState = Me.WindowState

        ' The cached ortho image and street images are disposed and set to Nothing, and
        ' m_VginOrtho is cleared along with them.
        m_VginOrtho = False
        If m_OrthoImage IsNot Nothing Then
            m_OrthoImage.Dispose()
            m_OrthoImage = Nothing
        End If

        If m_OrthoStreets IsNot Nothing Then
            m_OrthoStreets.Dispose()
            m_OrthoStreets = Nothing
        End If

        Dim cr As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        ' The map zooms again at its current center and altitude so that it fills the new size.
        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString(), Map, m_MapCoords)
        Map.Refresh()
        Me.Cursor = cr
    End Sub
#Region "Street Search/Zoom, Current Place Info"

    Private Sub btnSwapStreetAndCross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwapStreetAndCross.Click
        Dim szValue As String = txtSearch_Street.Text

        txtSearch_Street.Text = txtSearch_Cross.Text
        txtSearch_Cross.Text = szValue
    End Sub

    ''' <summary>
    ''' Needs some street text first. Each result containing ":" becomes a MapLine, is listed as "n)
    ''' first comma field" and is stored in m_StreetsList under that same text; other results are
    ''' listed as plain addresses. When an address was typed and no address results came back, the
    ''' first segment whose range holds that address is zoomed to and flashed.
    ''' </summary>
    Private Sub btnSearchStreet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchStreet.Click
        If txtSearch_Street.Text.Trim.Length = 0 Then
            MsgBox("No Street Specified For Search!", vbInformation, "Street Lookup")
            Exit Sub
        End If

        m_StreetSearchParam.m_szState = m_Data.m_szState
        m_StreetSearchParam.m_szCounty = m_Data.m_szCounty

        m_StreetSearchParam.m_szPlace = ComboSearch_Place.Text.Trim
        m_StreetSearchParam.m_szAddress = txtSearch_Address.Text.Trim
        m_StreetSearchParam.m_szStreet = txtSearch_Street.Text.Trim
        m_StreetSearchParam.m_szCross = ""
        m_StreetSearchParam.m_AppData = m_Data.m_AppData

        'Send Off to the Street Search SubForm
        Dim F As New QuickMapSearchStreets
        ' The search's outcome is read back from m_StreetSearchParam once the dialog closes.
        F.m_Param = m_StreetSearchParam
        F.ShowDialog(Me)
        F.Dispose()

        'Get the Results
        ListBoxStreetSearch.Items.Clear()
        If m_StreetSearchParam.m_bSuccess = False Then
            MsgBox(m_StreetSearchParam.m_szLastError, vbInformation, "Street Search")
            Exit Sub
        End If

        If m_StreetSearchParam.m_Results.Count = 0 Then
            MsgBox("Street Not Found", vbInformation, "Street Search")
            Exit Sub
        End If

        'Display Results
        ListBoxStreetSearch.Items.Clear()
        ' m_StreetsList is rebuilt for each search, and ListBoxStreetSearch_Click looks lines up
        ' by the same list text.
        m_StreetsList = New Collection

        'Add Strings to Listbox
        Dim bAddresses As Boolean = False

        Dim szItem As String, i As Integer

        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            szItem = CStr(m_StreetSearchParam.m_Results(i))
            If (szItem.IndexOf(":") >= 0) Then
                Dim lin As New MapLine(szItem)
                ' For example, the first result, with first comma field X, is listed and keyed as
                ' "1) X".
                lin.Name = CStr(i + 1) & ") " & m_StreetSearchParam.m_Results(i).Split(",")(0)
                m_StreetsList.Add(lin, lin.Name)
                ListBoxStreetSearch.Items.Add(lin.Name)
            Else
                bAddresses = True
                ListBoxStreetSearch.Items.Add(String.Format("{0}) {1}", i + 1, szItem))
            End If
        Next i

        'if only finding Street(s), No Addresses?
        If bAddresses = True Or m_StreetSearchParam.m_szAddress.Length = 0 Then Exit Sub

        '7 plcstrs.Split(":")(2) = fromadd1
        '8 plcstrs.Split(":")(3) = toadd1
        '9 plcstrs.Split(":")(4) = fromadd2
        '10 plcstrs.Split(":")(5) = toadd2

        Dim nAddress As Long
        Dim plcstrs() As String, lin1 As MapLine, ext As MapRect

        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            ' Fields 2 to 5 hold two from/to address pairs. The last two checks let a range run
            ' downward, so address 150 matches both 100 to 198 and 198 to 100.
            plcstrs = m_StreetSearchParam.m_Results(i).Split(",")(0).Split(":")
            ' Val reads only leading digits, so "123A" gives 123 and text with no leading digits
            ' gives 0.
            nAddress = CLng(Val(m_StreetSearchParam.m_szAddress))

            If (nAddress >= plcstrs(2) And nAddress <= plcstrs(3)) Or (nAddress >= plcstrs(4) And nAddress <= plcstrs(5)) Or (nAddress >= plcstrs(3) And nAddress <= plcstrs(2)) Or (nAddress >= plcstrs(5) And nAddress <= plcstrs(4)) Then
                lin1 = New MapLine(CStr(m_StreetSearchParam.m_Results(i)))
                ext = lin1.Extent(Nothing)
                ' An altitude outside 900 to 3000 is reset to 3000. For example, 5000 becomes
                ' 3000, while 1500 is kept.
                If m_nAltitude > 3000 Or m_nAltitude < 900 Then SetCurrentAltitude(3000)
                Map_Zoom(m_StreetSearchParam.m_szState, m_StreetSearchParam.m_szCounty, ext.Center.Y, ext.Center.X, m_nAltitude.ToString(), Map, m_MapCoords)
                m_Highlighted = New Collection
                m_Highlighted.Add(lin1)

                FlashReset()
                ' The line is converted to pixels after Map_Zoom, using m_MapCoords as it stands
                ' after that call, so the flash lines up with the zoomed map.
                m_FlashLn.AddLines(lin1.ToMapPoints.ToPixPointF(m_MapCoords))
                FlasherStart()

                ' Only the first segment that matches is selected and zoomed to.
                ListBoxStreetSearch.SelectedIndex = i
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Works the same as the street search, but sends the cross street text as m_szStreet and
    ''' leaves m_szCross empty.
    ''' </summary>
    Private Sub btnSearchCross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchCross.Click
        If txtSearch_Cross.Text.Trim.Length = 0 Then
            MsgBox("No Cross Street Specified For Search!", vbInformation, "Street Lookup")
            Exit Sub
        End If

        m_StreetSearchParam.m_szState = m_Data.m_szState
        m_StreetSearchParam.m_szCounty = m_Data.m_szCounty

        m_StreetSearchParam.m_szPlace = ComboSearch_Place.Text.Trim
        m_StreetSearchParam.m_szAddress = txtSearch_Address.Text.Trim
        m_StreetSearchParam.m_szStreet = txtSearch_Cross.Text.Trim
        m_StreetSearchParam.m_szCross = ""
        m_StreetSearchParam.m_AppData = m_Data.m_AppData

        'Send Off to the Street Search SubForm
        Dim F As New QuickMapSearchStreets
        F.m_Param = m_StreetSearchParam
        F.ShowDialog(Me)
        F.Dispose()

        'Get the Results
        ListBoxStreetSearch.Items.Clear()
        If m_StreetSearchParam.m_bSuccess = False Then
            MsgBox(m_StreetSearchParam.m_szLastError, vbInformation, "Street Search")
            Exit Sub
        End If

        If m_StreetSearchParam.m_Results.Count = 0 Then
            MsgBox("Street Not Found", vbInformation, "Street Search")
            Exit Sub
        End If

        'Display Results
        ListBoxStreetSearch.Items.Clear()
        m_StreetsList = New Collection

        'Add Strings to Listbox
        Dim bAddresses As Boolean = False

        Dim szItem As String, i As Integer

        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            szItem = CStr(m_StreetSearchParam.m_Results(i))
            If (szItem.IndexOf(":") >= 0) Then
                Dim lin As New MapLine(szItem)
                lin.Name = CStr(i + 1) & ") " & m_StreetSearchParam.m_Results(i).Split(",")(0)
                m_StreetsList.Add(lin, lin.Name)
                ListBoxStreetSearch.Items.Add(lin.Name)
            Else
                bAddresses = True
                ListBoxStreetSearch.Items.Add(String.Format("{0}) {1}", i + 1, szItem))
            End If
        Next i

        'if only finding Street(s), No Addresses?
        If bAddresses = True Or m_StreetSearchParam.m_szAddress.Length = 0 Then Exit Sub

        '7 plcstrs.Split(":")(2) = fromadd1
        '8 plcstrs.Split(":")(3) = toadd1
        '9 plcstrs.Split(":")(4) = fromadd2
        '10 plcstrs.Split(":")(5) = toadd2

        Dim nAddress As Long
        Dim plcstrs() As String, lin1 As MapLine, ext As MapRect

        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            plcstrs = m_StreetSearchParam.m_Results(i).Split(",")(0).Split(":")
            nAddress = CLng(Val(m_StreetSearchParam.m_szAddress))

            If (nAddress >= plcstrs(2) And nAddress <= plcstrs(3)) Or (nAddress >= plcstrs(4) And nAddress <= plcstrs(5)) Or (nAddress >= plcstrs(3) And nAddress <= plcstrs(2)) Or (nAddress >= plcstrs(5) And nAddress <= plcstrs(4)) Then
                lin1 = New MapLine(CStr(m_StreetSearchParam.m_Results(i)))
                ext = lin1.Extent(Nothing)
                If m_nAltitude > 3000 Or m_nAltitude < 900 Then SetCurrentAltitude(3000)
                Map_Zoom(m_StreetSearchParam.m_szState, m_StreetSearchParam.m_szCounty, ext.Center.Y, ext.Center.X, m_nAltitude.ToString(), Map, m_MapCoords)
                m_Highlighted = New Collection
                m_Highlighted.Add(lin1)

                FlashReset()
                m_FlashLn.AddLines(lin1.ToMapPoints.ToPixPointF(m_MapCoords))
                FlasherStart()

                ListBoxStreetSearch.SelectedIndex = i
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Zooms to the clicked street segment and flashes it.
    ''' </summary>
    Private Sub ListBoxStreetSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxStreetSearch.Click
        'Add the Listbox Text.. THEN, seek the polyline for it,
        '..as a MapLine(), Retrieved from the Dictionary of Lines
        Dim iHit As Integer = ListBoxStreetSearch.SelectedIndex
        If iHit = -1 Then Exit Sub
        Dim szStreet As String = CStr(ListBoxStreetSearch.Items(iHit))
        ' When the last search returned no lines, the text after ") " is copied into the street
        ' box, which readies a street search. The "> 0" check requires at least one character
        ' before ") ".
        If m_StreetsList.Count = 0 Then
            If szStreet.IndexOf(") ") > 0 Then
                txtSearch_Street.Text = szStreet.Substring(szStreet.IndexOf(") ") + 2)
            End If
            Exit Sub
        End If
        ' The list box text of a street is the collection key, because both were set from lin.Name
        ' when the results were loaded; an address entry has no line.
        Dim lin As MapLine = If(m_StreetsList.Contains(szStreet), CType(m_StreetsList(szStreet), MapLine), Nothing)

        If lin Is Nothing Then Exit Sub

        Dim ext As MapRect = lin.Extent(Nothing)
        ' This uses the same 900 to 3000 altitude rule as the search buttons.
        If m_nAltitude > 3000 Or m_nAltitude < 900 Then SetCurrentAltitude(3000)
        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, ext.Center.Y, ext.Center.X, m_nAltitude.ToString(), Map, m_MapCoords)
        m_Highlighted = New Collection
        m_Highlighted.Add(lin)

        FlashReset()
        m_FlashLn.AddLines(lin.ToMapPoints.ToPixPointF(m_MapCoords))
        FlasherStart()
    End Sub
#End Region
    Private Sub QuickMapPolyEdit_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

    End Sub

#Region "Windows Designer Generated Code"

#End Region

End Class
