''' <summary>
''' The map editor's viewing jobs: navigation by a zoom box (with Shift held in an edit mode) and the
''' date view; this part of ServerJobsTests shares its fresh database and its ways of starting and loading.
''' </summary>
Partial Public Class ServerJobsTests

    <Fact>
    Public Sub ShiftHeldInAnEditModeDragsAZoomBoxThatBecomesTheView()
        Dim app As AppData = Nothing
        Assert.True(Init(Nothing, app), app.m_szLastError)
        Using ed As New QuickMapPolyEdit
            ed.m_Data = Load(app, "OHE01", 1)
            ed.m_bReadOnly = False
            app.m_Lanletra.QuickMapZoom(ed.m_Data.m_szState, ed.m_Data.m_szCounty, 0, 0, "-1", ed.Map, ed.m_MapCoords)
            ed.m_FormMode = QuickMapPolyEdit.QuickMapMode.Poly_Del
            ed.QuickMapPolyEdit_KeyDown(ed, New Windows.Forms.KeyEventArgs(Windows.Forms.Keys.ShiftKey Or Windows.Forms.Keys.Shift))
            Assert.Equal(QuickMapPolyEdit.QuickMapMode.Move, ed.m_FormMode)

            ' A left drag from (100, 100) down 200 pixels, its corners as Map_MouseMove leaves them.
            Dim nRight As Integer = 100 + CInt(200 * ed.Map.Width / ed.Map.Height)
            Dim dTop As Double = ed.m_MapCoords.YpixToLat(100)
            Dim dBottom As Double = ed.m_MapCoords.YpixToLat(300)
            Dim dCenterX As Double = ed.m_MapCoords.XpixToLon((100 + nRight) / 2)
            ed.m_bZooming = True
            For Each pt As Drawing.Point In New Drawing.Point() {New Drawing.Point(100, 300), New Drawing.Point(nRight, 300), New Drawing.Point(nRight, 100), New Drawing.Point(100, 100)}
                ed.m_ZoomLast.Push(pt)
            Next
            ed.Map_MouseUp(ed.Map, New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(dTop, ed.m_MapCoords.Top, 4)
            Assert.Equal(dBottom, ed.m_MapCoords.Bottom, 4)
            Assert.Equal(dCenterX, ed.m_MapCoords.CenterX, 4)

            ed.QuickMapPolyEdit_KeyUp(ed, New Windows.Forms.KeyEventArgs(Windows.Forms.Keys.ShiftKey))
            Assert.Equal(QuickMapPolyEdit.QuickMapMode.Poly_Del, ed.m_FormMode)
        End Using
    End Sub

    <Fact>
    Public Sub DateViewShowsAPolygonAsOfTheChosenDate()
        Dim ps As New PolygonSelection
        ps.m_dtBirth = #1/1/2020#
        ps.m_dtDeath = #6/30/2030#
        ' Map_Render in DateView mode: the status at m_dtDateView, as a GridStatus, picks pen and brush.
        Dim status = Function(dt As Date) CType(ps.GetStatus(dt), GridSelection.GridStatus)
        Assert.Equal(GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire, status(#6/1/2019#))
        Assert.Equal(GridSelection.GridStatus.Existing_Alive_Will_Expire, status(#6/1/2025#))
        Assert.Equal(GridSelection.GridStatus.Existing_Expired, status(#6/30/2030#))
        ps.m_bNewSelection = True
        ps.m_dtDeath = #12/31/2050#
        Assert.Equal(GridSelection.GridStatus.New_BeforeBirth, status(#6/1/2019#))
        Assert.Equal(GridSelection.GridStatus.New_Alive, status(#6/1/2025#))
    End Sub
End Class
