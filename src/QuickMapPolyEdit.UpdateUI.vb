' Refreshes the form's mode buttons and other controls from the current state: the active form
' mode, the map altitude, the search-panel flag, the polygon-edit flags and the loaded data.
' UpdateUI always sets each mode button back to Standard and then marks the active one Flat, so it
' can be called after any state change. The road-layer checkbox and fade button are only updated
' when the selected state and county form a migration county.
Option Strict Off
Option Explicit On

Imports MapPoint
Imports MapPoint_Utils
Imports map_Support

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

#Region "Data Members"

#End Region

#Region "Controls"
#End Region

#Region "User Functions"
#Region "Functions: User Interface"

    ''' <summary>
    ''' Rebuilds control states from fields only. Apart from the mode buttons, a control keeps its
    ''' previous value on any path that does not assign it.
    ''' </summary>
    Private Sub UpdateUI()
        Dim bModified As Boolean

        ' Reset every mode button first so that only the current mode's button is left Flat.
        ' Without this, the previously active button would stay highlighted.
        btnModeDelete.FlatStyle = FlatStyle.Standard
        btnModeModifyRemarks.FlatStyle = FlatStyle.Standard
        btnModeCopy.FlatStyle = FlatStyle.Standard
        btnModeModify.FlatStyle = FlatStyle.Standard
        btnModeUndo.FlatStyle = FlatStyle.Standard
        btnModeMove.FlatStyle = FlatStyle.Standard
        btnModeIdentify.FlatStyle = FlatStyle.Standard
        btnModeIdentifyPlace.FlatStyle = FlatStyle.Standard
        btnModeBullseye.FlatStyle = FlatStyle.Standard
        btnModeMeasure.FlatStyle = FlatStyle.Standard
        btnModeDateView.FlatStyle = FlatStyle.Standard
        btnFlagsAdd.FlatStyle = FlatStyle.Standard

        btnPolyAdd.FlatStyle = FlatStyle.Standard
        btnPolyEdit.FlatStyle = FlatStyle.Standard
        btnPolyAddDraw.FlatStyle = FlatStyle.Standard
        btnPolyAddDrawLine.FlatStyle = FlatStyle.Standard
        btnPolyAddLine.FlatStyle = FlatStyle.Standard

        ' PolygonEditSel and PolygonEdit both highlight btnPolyEdit and differ only in whether
        ' hiding polygons is allowed. PlaceFlag does not touch CheckBox_HidePoly, so that checkbox
        ' keeps whatever Enabled value it had before.
        Select Case m_FormMode
            Case QuickMapMode.Poly_Del
                btnModeDelete.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.Poly_ModRemarks
                btnModeModifyRemarks.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.Poly_CopySelect
                btnModeCopy.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.Poly_CopyMod
                btnModeModify.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.Poly_Undo
                btnModeUndo.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.Move
                btnModeMove.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = True
            Case QuickMapMode.Idenfity
                btnModeIdentify.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = True
            Case QuickMapMode.ID_Place
                btnModeIdentifyPlace.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = True
            Case QuickMapMode.Bullseye
                btnModeBullseye.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = True
            Case QuickMapMode.Measure
                btnModeMeasure.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = True
            Case QuickMapMode.DateView
                btnModeDateView.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False

            Case QuickMapMode.PolygonDraw
                btnPolyAdd.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.PolygonEditSel
                btnPolyEdit.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = True
            Case QuickMapMode.PolygonEdit
                btnPolyEdit.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.PolygonDrawFreehand
                btnPolyAddDraw.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.PolygonDrawLinesFreehand
                btnPolyAddDrawLine.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.PolygonDrawLines
                btnPolyAddLine.FlatStyle = FlatStyle.Flat
                Me.CheckBox_HidePoly.Enabled = False
            Case QuickMapMode.PlaceFlag
                btnFlagsAdd.FlatStyle = FlatStyle.Flat
        End Select
        ' Save and revert are always enabled together, both taken from the same
        ' PolygonSelectionModified result.
        bModified = PolygonSelectionModified()
        btnSaveChanges.Enabled = bModified
        btnRevertChanges.Enabled = bModified
        If m_bSearchTabOpen = True Then
            btnSearchPanel.FlatStyle = FlatStyle.Flat
        Else
            btnSearchPanel.FlatStyle = FlatStyle.Standard
        End If

        ' An altitude of -1 disables both zoom buttons. Otherwise zooming in needs an altitude
        ' above 250 (250 disables it, 251 enables it), while zooming out stays enabled.
        If m_nAltitude = -1 Then
            btnZoomIN.Enabled = False
            btnZoomOUT.Enabled = False
        Else
            btnZoomIN.Enabled = m_nAltitude > 250
            btnZoomOUT.Enabled = True
        End If
        m_StatusBarPanel_PS.Text = String.Format("Poly: {0}", m_Data.m_MemberPoly.Count)
        ' Saving a polygon edit needs both PolygonEdit mode and a moved vertex. Every other mode
        ' disables the button.
        If m_FormMode = QuickMapMode.PolygonEdit Then
            btnPolySaveChanges.Enabled = m_bPolyEditVertexMoved
        Else
            btnPolySaveChanges.Enabled = False
        End If

        Dim sStCo As String
        ' The lookup key is the state string followed directly by the county string, with no
        ' separator.
        sStCo = String.Format("{0}{1}", m_Data.m_szST, m_Data.m_szCO)
        If m_Data.m_AppData.IsMigrationCounty(sStCo) = True Then

            ' The alternate road layer is offered only for altitudes from 1 to 5000 inclusive, so
            ' -1, 0 and anything above 5000 disable it.
            If m_nAltitude > 0 And m_nAltitude <= 5000 Then
                CheckBox_AlternateRoadLayer.Enabled = True
            Else
                CheckBox_AlternateRoadLayer.Enabled = False
            End If

            ' This reads the Enabled value assigned just above, so the two steps must stay in this
            ' order. Fade is available only while the alternate layer is both checked and enabled.
            btnFade.Enabled = (CheckBox_AlternateRoadLayer.Checked = True And CheckBox_AlternateRoadLayer.Enabled = True)
        End If

    End Sub

#End Region

#End Region
End Class
