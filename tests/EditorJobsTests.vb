Imports MemberPolyMaint.PolyMap

''' <summary>
''' The map editor's polygon maintenance through its own code, on a load of OHE01 in ASHWOOD (polygon
''' 1 "Substation", polygon 2 "Gas main" overlapping its top). Each test has its own database file.
''' </summary>
<Collection("Server")>
Public Class EditorJobsTests
    Implements IDisposable

    Private ReadOnly m_szDatabase As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
    Private ReadOnly m_App As AppData = Nothing

    Public Sub New()
        Lanletra.m_szDatabaseFile = m_szDatabase
        Assert.True(ServerJobsTests.Init(Nothing, m_App), m_App.m_szLastError)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Lanletra.m_szDatabaseFile = Nothing
        IO.File.Delete(m_szDatabase)
    End Sub

    ''' <summary>
    ''' The editor as Form1 opens it for editing; shown when a test clicks on its map.
    ''' </summary>
    Private Function Editor(ByVal bShow As Boolean) As QuickMapPolyEdit
        Dim qmp As New QuickMapPolyEdit
        qmp.m_Data = ServerJobsTests.Load(m_App, "OHE01", 1)
        qmp.m_bReadOnly = False
        If bShow Then qmp.Show()
        Return qmp
    End Function

    ''' <summary>
    ''' A click on the map at a longitude and latitude: Map_Click reads the pointer, so the view is
    ''' moved to put the point under it.
    ''' </summary>
    Private Shared Sub ClickAt(ByVal qmp As QuickMapPolyEdit, ByVal dLon As Double, ByVal dLat As Double)
        Dim pt As Drawing.Point = qmp.Map.PointToClient(Windows.Forms.Control.MousePosition)
        qmp.m_MapCoords.Left = dLon - pt.X * qmp.m_MapCoords.XtoLon
        qmp.m_MapCoords.Top = dLat + pt.Y * qmp.m_MapCoords.YtoLat
        qmp.Map_Click(qmp.Map, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A shape as the draw tools hand it to the gate: "lon lat" corners.
    ''' </summary>
    Private Shared Function Box(ByVal dLeft As Double, ByVal dBottom As Double, ByVal dRight As Double, ByVal dTop As Double) As MapPoly
        Return New MapPoly(String.Format(Globalization.CultureInfo.InvariantCulture, ",{0} {1},{2} {1},{2} {3},{0} {3}", dLeft, dBottom, dRight, dTop))
    End Function

    <Fact>
    Public Sub InputGateKeepsASmallShapeAndSplitsALargeOneAlongGridCells()
        Using qmp As QuickMapPolyEdit = Editor(False)
            Dim pieces As New ArrayList
            Dim small As MapPoly = Box(-83.03, 40.03, -83.025, 40.034)
            qmp.PolygonInputGate(small, pieces)
            Assert.Same(small, Assert.Single(pieces))

            ' 0.03 by 0.02 degree: 8 columns by 6 rows of 15-second cells.
            Dim big As MapPoly = Box(-83.045, 40.01, -83.015, 40.03)
            qmp.PolygonInputGate(big, pieces)
            Assert.Equal(48, pieces.Count)
            Dim grid As New MapGrid
            Dim cells As New Hashtable
            Dim dArea As Double = 0
            For Each piece As MapPoly In pieces
                cells(grid.Get_Grid(piece.Centroid.X, piece.Centroid.Y)) = True
                dArea += piece.Area
            Next
            Assert.Equal(48, cells.Count)
            Assert.Equal(big.Area, dArea, 9)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteDropsANewPolygonAndExpiresAnExistingOneWhichUndoRestores()
        Using qmp As QuickMapPolyEdit = Editor(True)
            Dim data As FormLoadDataParams = qmp.m_Data
            Dim added As New PolygonSelection
            added.m_nPolygonID = qmp.GetNewPolygonID()
            added.m_Polygon = Box(-83.02, 40.04, -83.015, 40.045)
            added.m_dtBirth = Now
            added.m_dtDeath = #1/1/2050 3:00:00 PM#
            added.m_bNewSelection = True
            added.m_bModified = True
            data.m_MemberPoly.Add(added.m_nPolygonID, added)

            qmp.btnModeDelete.PerformClick()
            ClickAt(qmp, -83.0175, 40.0425)
            Assert.False(data.m_MemberPoly.ContainsKey(added.m_nPolygonID))
            ClickAt(qmp, -83.0325, 40.021)
            Dim expired As PolygonSelection = CType(data.m_MemberPoly(1L), PolygonSelection)
            Assert.True(expired.m_bModified)
            Assert.True(expired.m_dtDeath <= Now)
            Assert.Equal(PolygonSelection.PolygonStatus.Existing_Expired, expired.GetStatus(Now))

            ' Expired polygons are hidden, and then cannot be picked.
            qmp.CheckBox_HideExpired.Checked = False
            qmp.btnModeUndo.PerformClick()
            ClickAt(qmp, -83.0325, 40.021)
            Dim restored As PolygonSelection = CType(data.m_MemberPoly(1L), PolygonSelection)
            Assert.NotSame(expired, restored)
            Assert.False(restored.m_bModified)
            Assert.Equal(#12/31/2050#, restored.m_dtDeath)
            Assert.Equal(4, restored.m_Polygon.Parts.Part(0).Count)
        End Using
    End Sub

    ''' <summary>
    ''' The pointer put on a pixel of the map, where the mouse handlers read it, and the handler
    ''' called; a handler given Nothing is only pointed at.
    ''' </summary>
    Private Shared Sub MouseAt(ByVal qmp As QuickMapPolyEdit, ByVal x As Integer, ByVal y As Integer, ByVal handler As Windows.Forms.MouseEventHandler)
        Windows.Forms.Cursor.Position = qmp.Map.PointToScreen(New Drawing.Point(x, y))
        If handler IsNot Nothing Then handler(qmp.Map, New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, x, y, 0))
    End Sub

    <Fact>
    Public Sub DrawToolsMeasureAnOpenLineByItsSegmentsAndStartAfterAStrayPress()
        Using qmp As QuickMapPolyEdit = Editor(True)
            Dim miles = Function(x1 As Integer, y1 As Integer, x2 As Integer) New MapLineSegment(New Drawing.Point(x1, y1), New Drawing.Point(x2, 100), qmp.m_MapCoords, "").LengthInMiles
            Dim shown = Function(szLabel As String) Double.Parse(Text.RegularExpressions.Regex.Match(qmp.StatusBar.Panels(0).Text, szLabel & "= ([0-9.]+) mi").Groups(1).Value, Globalization.CultureInfo.InvariantCulture)

            ' P-Line: points clicked at x 100 and 200, the pointer at 300.
            qmp.btnPolyAddLine.PerformClick()
            MouseAt(qmp, 100, 100, Nothing) : qmp.Map_Click(qmp.Map, EventArgs.Empty)
            MouseAt(qmp, 200, 100, Nothing) : qmp.Map_Click(qmp.Map, EventArgs.Empty)
            MouseAt(qmp, 300, 100, AddressOf qmp.Map_MouseMove)
            Assert.Equal(miles(100, 100, 300), shown("Total"), 2)

            ' L-Draw: a stroke from x 100 through 200 to 300.
            qmp.btnPolyAddDrawLine.PerformClick()
            MouseAt(qmp, 100, 100, AddressOf qmp.Map_MouseDown)
            MouseAt(qmp, 200, 100, AddressOf qmp.Map_MouseMove)
            MouseAt(qmp, 300, 100, AddressOf qmp.Map_MouseMove)
            Assert.Equal(miles(100, 100, 300), shown("Total"), 2)

            ' P-Draw: a press and release without a drag, then a stroke from x 100 to 200.
            qmp.btnPolyAddDraw.PerformClick()
            MouseAt(qmp, 100, 300, AddressOf qmp.Map_MouseDown)
            MouseAt(qmp, 100, 300, AddressOf qmp.Map_MouseUp)
            MouseAt(qmp, 100, 100, AddressOf qmp.Map_MouseDown)
            MouseAt(qmp, 200, 100, AddressOf qmp.Map_MouseMove)
            Assert.Equal(miles(100, 100, 200), shown("From Start"), 2)
        End Using
    End Sub

    <Fact>
    Public Sub IdentifyNamesTheNearestStreetAndLabelsTheAddressRangesOfItsBlocks()
        Using qmp As QuickMapPolyEdit = Editor(True)
            qmp.btnModeIdentify.PerformClick()
            ClickAt(qmp, -83.0252, 40.015)
            Assert.Contains(":High St:", qmp.StatusBar.Panels(0).Text)
            ' The south block runs 1 to 99 on the left and 2 to 100 on the right.
            Dim labels As New ArrayList
            For Each bl As QuickMapPolyEdit.BlockLabels In qmp.m_Blocks
                labels.Add(bl.text)
            Next
            Assert.Equal(New Object() {"1-100", "100-199"}, labels.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ManagingByDatesChangesThePolygonsOfEachModifiedRow()
        Dim data As FormLoadDataParams = ServerJobsTests.Load(m_App, "OHE01", 1)
        Dim dtNow As DateTime = Now
        Using dlg As New FormPolygonManage
            dlg.m_Data = data
            dlg.m_GS_EffectiveNow = dtNow
            dlg.Show()
            ' One row per effective and expiry date pair; FormPolygonManageModify's result written
            ' into the row as its GetAttributes gives it.
            Assert.Equal(2, dlg.ListView_Effective.Items.Count)
            For Each row As Windows.Forms.ListViewItem In dlg.ListView_Effective.Items
                Dim m As New SelectionAttributeModification(dtNow)
                If row.SubItems(1).Text = SelectionAttributeModification.NEVER_EXPIRES Then
                    m.m_bSetNewEffectiveDate = True
                    m.m_bNewEffectiveDateIsNow = False
                    m.m_dtNewEffectiveDate = #2/1/2040 9:15:00 AM#
                Else
                    m.m_bSetNewEffectiveDate = True
                    m.m_bSetNewExpiresDate = True
                    m.m_bNewExpiresDateIsNever = False
                    m.m_dtNewExpiresDate = #3/1/2041 2:30:00 PM#
                End If
                m.GetAttributes(row.SubItems(2).Text, row.SubItems(3).Text)
            Next
            Assert.Equal(2, dlg.MAKE_MODIFICATIONS())
        End Using
        Dim substation As PolygonSelection = CType(data.m_MemberPoly(1L), PolygonSelection)
        Assert.Equal(#2/1/2040 9:15:00 AM#, substation.m_dtBirth)
        Assert.Equal(#12/31/2050#, substation.m_dtDeath)
        Dim main As PolygonSelection = CType(data.m_MemberPoly(2L), PolygonSelection)
        Assert.Equal(dtNow, main.m_dtBirth)
        Assert.Equal(#3/1/2041 2:30:00 PM#, main.m_dtDeath)
        Assert.True(substation.m_bModified And main.m_bModified)

        ' Two rows trade their expiry dates, one in the afternoon, where the culture has no AM/PM
        ' designators: each polygon takes its own row's change, once.
        data = ServerJobsTests.Load(m_App, "OHE01", 1)
        Dim culture As Globalization.CultureInfo = CType(Globalization.CultureInfo.InvariantCulture.Clone(), Globalization.CultureInfo)
        culture.DateTimeFormat.AMDesignator = ""
        culture.DateTimeFormat.PMDesignator = ""
        Dim previous As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Try
            Using dlg As New FormPolygonManage
                dlg.m_Data = data
                dlg.m_GS_EffectiveNow = dtNow
                dlg.Show()
                For Each row As Windows.Forms.ListViewItem In dlg.ListView_Effective.Items
                    Dim m As New SelectionAttributeModification(dtNow)
                    m.m_bSetNewExpiresDate = True
                    m.m_bNewExpiresDateIsNever = row.SubItems(1).Text <> SelectionAttributeModification.NEVER_EXPIRES
                    m.m_dtNewExpiresDate = #6/30/2030 2:30:00 PM#
                    m.GetAttributes(row.SubItems(2).Text, row.SubItems(3).Text)
                Next
                Assert.Equal(2, dlg.MAKE_MODIFICATIONS())
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = previous
        End Try
        Assert.Equal(#6/30/2030 2:30:00 PM#, CType(data.m_MemberPoly(1L), PolygonSelection).m_dtDeath)
        Assert.Equal(2050, CType(data.m_MemberPoly(2L), PolygonSelection).m_dtDeath.Year)
    End Sub

    <Fact>
    Public Sub PostingTheEditorsChangesSendsEachPolygonAndTheNextLoadFindsThem()
        Using qmp As QuickMapPolyEdit = Editor(True)
            Dim data As FormLoadDataParams = qmp.m_Data
            ' A remark on the Dates tab given to the Substation.
            qmp.CheckBox_PolygonRemarks.Checked = True
            qmp.txtDefaultRemarks.Text = "Gate relocated"
            qmp.btnModeModifyRemarks.PerformClick()
            ClickAt(qmp, -83.0325, 40.021)
            ' A line 5 cells long, cut by the gate, each piece added as the draw tools add it.
            Dim pieces As New ArrayList
            qmp.PolygonInputGate(Box(-83.045, 40.0425, -83.024, 40.0445), pieces)
            Assert.Equal(6, pieces.Count)
            For Each piece As MapPoly In pieces
                piece.Name = "Service line"
                Dim ps As New PolygonSelection
                ps.m_nPolygonID = qmp.GetNewPolygonID()
                ps.m_dtBirth = Now
                ps.m_dtDeath = #1/1/2050 3:00:00 PM#
                ps.m_bModified = True
                ps.m_bNewSelection = True
                ps.m_Polygon = piece
                ps.ComputeBoundingBox()
                data.m_MemberPoly.Add(ps.m_nPolygonID, ps)
            Next

            ' QuickMapPostPoly starts the thread with the editor's data.
            Dim t As New QuickMapPostPolyThread
            Dim d As New ServerJobsTests.Done
            AddHandler t.Stopped, AddressOf d.Stopped
            t.Start(data)
            Assert.True(d.Wait(), data.m_szError)

            Dim found As FormLoadDataParams = ServerJobsTests.Load(m_App, "OHE01", 1)
            Assert.Equal(8, found.m_MemberPoly.Count)
            Assert.Equal("Gate relocated", CType(found.m_MemberPoly(1L), PolygonSelection).m_szRemark)
            For Each de As DictionaryEntry In data.m_MemberPoly
                Dim ps As PolygonSelection = CType(de.Value, PolygonSelection)
                If ps.m_Polygon.Name <> "Service line" Then Continue For
                Assert.False(ps.m_bModified Or ps.m_bNewSelection)
                Assert.Equal(CLng(de.Key), ps.m_nPolygonID_BeforePost)
                Dim back As PolygonSelection = CType(found.m_MemberPoly(ps.m_nPolygonID), PolygonSelection)
                Assert.Equal(ps.m_Polygon.Parts.Part(0).Count, back.m_Polygon.Parts.Part(0).Count)
            Next
        End Using
    End Sub
End Class
