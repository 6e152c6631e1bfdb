''' <summary>
''' The main window's jobs through the program's own classes, on the server stand-in's seed data;
''' each test has its own fresh database file. Classes that use the stand-in share the "Server"
''' collection, so that none runs beside another.
''' </summary>
<Collection("Server")>
Public Class ServerJobsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own temp database file
    ''' name.
    ''' </summary>
    Private ReadOnly m_szDatabase As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")

    Public Sub New()
        ' m_szDatabaseFile is shared, not per instance. It is set here, before any Lanletra is
        ' made, and the "Server" collection keeps other classes from changing it at the same time.
        Lanletra.m_szDatabaseFile = m_szDatabase
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The shared path is cleared before the file is deleted, so no later Lanletra is pointed
        ' at the removed file.
        Lanletra.m_szDatabaseFile = Nothing
        IO.File.Delete(m_szDatabase)
    End Sub

    ''' <summary>
    ''' Waits for a worker thread's Stopped event.
    ''' </summary>
    Friend Class Done
        Private m_bSuccess As Boolean
        ''' <summary>
        ''' The event starts unset. Stopped stores the flag before setting it, so Wait reads the
        ''' flag only after it is written.
        ''' </summary>
        Private ReadOnly m_Event As New Threading.ManualResetEvent(False)
        Public Sub Stopped(ByVal bSuccess As Boolean)
            m_bSuccess = bSuccess
            m_Event.Set()
        End Sub
        Public Function Wait() As Boolean
            ' Waits at most 60000 ms. A timeout fails the test with a message instead of hanging;
            ' otherwise the thread's own success flag is returned.
            Assert.True(m_Event.WaitOne(60000), "The thread did not stop.")
            Return m_bSuccess
        End Function
    End Class

    ''' <summary>
    ''' Start as Form1 and FormInit run it; Nothing signs in with the stand-in's settings.
    ''' </summary>
    Friend Shared Function Init(ByVal szAccount As String, ByRef app As AppData) As Boolean
        app = New AppData
        ' Nothing uses the parameterless Lanletra. Any other account signs in to localhost:8080
        ' with password "x".
        If szAccount Is Nothing Then app.m_Lanletra = New Lanletra() Else app.m_Lanletra = New Lanletra("localhost", 8080, szAccount, "x")
        Dim param As New MbrGridMain_INIT_PARAMS
        param.m_AppData = app
        Dim t As New FormInitThread
        Dim d As New Done
        AddHandler t.Stopped, AddressOf d.Stopped
        t.Start(param)
        ' Failures leave their text in app.m_szLastError, which callers pass as the assertion
        ' message.
        Return d.Wait()
    End Function

    ''' <summary>
    ''' The load of ASHWOOD county for a member, with the parameters Form1.ENTER_MAPPING gives.
    ''' </summary>
    Friend Shared Function Load(ByVal app As AppData, ByVal szCode As String, ByVal nMemberID As Integer) As FormLoadDataParams
        ' Always takes the first county row, which the tests expect to be ASHWOOD.
        Dim dr As DataRow = app.m_DS_Counties.Tables(0).Rows(0)
        Dim p As New FormLoadDataParams
        p.m_AppData = app
        p.m_szState = dr("state")
        p.m_szCounty = AppData.FixCountyName(dr("county"))
        p.m_szST = dr("st")
        p.m_szCO = dr("co")
        p.m_szMemberCode = szCode
        p.m_nMemberID = nMemberID
        Dim t As New FormLoadDataThread
        Dim d As New Done
        AddHandler t.Stopped, AddressOf d.Stopped
        t.Start(p)
        ' Load asserts success itself, so callers always receive a filled parameter set.
        Assert.True(d.Wait(), p.m_szError)
        Return p
    End Function

    <Fact>
    Public Sub StartLoadsMembersAndCountiesAndRefusesUnknownOrUnauthorizedAccounts()
        Dim app As AppData = Nothing
        Assert.True(Init(Nothing, app), app.m_szLastError)
        Dim codes As New ArrayList
        For Each dr As DataRow In app.m_DS_MemberCodes.Tables(0).Rows
            codes.Add(String.Format("{0} {1}", dr("code"), CBool(dr("read_only"))))
        Next
        ' The members come back in code order, and only TEL03 is read-only.
        Assert.Equal(New Object() {"GAS02 False", "OHE01 False", "TEL03 True"}, codes.ToArray())
        Assert.Equal(2, app.m_DS_Counties.Tables(0).Rows.Count)
        Assert.Equal(2, app.m_CountyPolygons.Count)
        Assert.NotEmpty(app.m_szDisclaimer)

        ' An unknown account fails with no user rows. GUEST exists but fails with the
        ' authorization message.
        Assert.False(Init("NOBODY", app))
        Assert.Equal(0, app.m_DS_USER.Tables(0).Rows.Count)
        Assert.False(Init("GUEST", app))
        Assert.Equal("No authorization to run this program.", app.m_szLastError)
    End Sub

    <Fact>
    Public Sub StartCountsEachMembersPolygonsAndGridsPerCounty()
        Dim app As AppData = Nothing
        Assert.True(Init(Nothing, app), app.m_szLastError)
        ' Counts are keyed by member id, state code and county code. A member with nothing in a
        ' county gets 0.
        Assert.Equal(2, app.GetShapeCountForMemberCounty(1, "39", "901"))
        Assert.Equal(1, app.GetShapeCountForMemberCounty(1, "39", "903"))
        Assert.False(app.MemberHasPolygonSelections(3))
        Assert.Equal(4, app.GetGridCountForMemberCounty(1, "39", "901"))
        Assert.Equal(2, app.GetGridCountForMemberCounty(2, "39", "903"))
        Assert.Equal(0, app.GetGridCountForMemberCounty(2, "39", "901"))
    End Sub

    <Fact>
    Public Sub DeferredGridCountsAreFetched()
        Dim app As New AppData
        app.m_Lanletra = New Lanletra()
        ' Without the start-up run, grid counts are not loaded and the getter returns -1.
        Assert.Equal(-1, app.GetGridCountForMemberCounty(1, "39", "901"))

        ' As Form1.btnGetGridCounts_Click asks: the members with grid selections, then their counts.
        Dim ids As New ArrayList
        For Each dr As DataRow In app.m_Lanletra.GetSqlDs("SELECT DISTINCT [member_id] FROM [Polygon_Members] WITH (NOLOCK INDEX(member_id))", False).Tables(0).Rows
            ids.Add(dr("member_id"))
        Next
        Dim param As New FormGetDataThreadParam
        param.m_AppData = app
        ' One grouped query counts each listed member's grid rows per state and county. The member
        ' ids are joined with commas into the IN list.
        param.m_SQLDS_COMMANDS.Add("SELECT PM.[member_id], P.[st], P.[co], COUNT(*) AS [CNT] FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)) JOIN [Polygons] P WITH (NOLOCK INDEX(polygon)) ON PM.[polygon] = P.[polygon] WHERE PM.[member_id] IN (" & String.Join(",", ids.ToArray()) & ") GROUP BY PM.[member_id], P.[st], P.[co]")
        Dim t As New FormGetDataThread
        Dim d As New Done
        AddHandler t.Stopped, AddressOf d.Stopped
        t.Start(param)
        Assert.True(d.Wait(), app.m_szLastError)
        For Each ds As DataSet In param.m_SQLDS_COMMANDS_RESULTS
            app.LOAD_GridCounts(ds)
        Next
        ' The flag is cleared only after every result set is loaded. Only then do the counts come
        ' back instead of -1.
        app.m_bGridCountsDeferred = False
        Assert.Equal(4, app.GetGridCountForMemberCounty(1, "39", "901"))
        Assert.Equal(1, app.GetGridCountForMemberCounty(3, "39", "901"))
    End Sub

    <Fact>
    Public Sub LoadOfAMembersCountyBringsOutlineGridsSelectionsAndPolygons()
        Dim app As AppData = Nothing
        Assert.True(Init(Nothing, app), app.m_szLastError)
        Dim p As FormLoadDataParams = Load(app, "OHE01", 1)
        Assert.Equal("ASHWOOD", p.m_CountyPolygon.Name)
        Assert.True(p.m_Places.ContainsKey("Ashville"))
        Assert.Equal(144, p.m_CountyGrids.Count)
        Assert.Equal(4, p.m_MemberGrids.Count)
        Assert.Equal("Regulator station", CType(p.m_MemberGrids(CStr(9605 * 86400 + 23270)), GridSelection).m_szRemarks)
        Assert.True(p.m_MemberGrids.ContainsKey(String.Format("{0}-22", 9608 * 86400 + 23273)))
        Assert.Equal(2, p.m_MemberPoly.Count)
        ' Polygon selections are keyed by their Long id, hence 2L.
        Dim ps As PolygonSelection = CType(p.m_MemberPoly(2L), PolygonSelection)
        Assert.Equal("Gas main", ps.m_Polygon.Name)
        Assert.Equal(12, ps.m_Polygon.Parts.Part(0).Count)
    End Sub

    <Fact>
    Public Sub EditLockIsRefusedToAnotherLoginUntilFreed()
        Dim app As New AppData
        Dim other As New AppData
        app.SetConnectionInfo("localhost", 8080, "DEMO", "demo", "")
        other.SetConnectionInfo("localhost", 8080, "GUEST", "guest", "")
        ' Locking goes ahead only if the server's AllowShapeMaintenance setting reads TRUE. The
        ' check uppercases the reply and requires "=TRUE" past its first character.
        Assert.True(app.m_Lanletra.GetCommand("GetIni;AllowShapeMaintenance=", True).ToUpper().IndexOf("=TRUE") > 0)
        Dim szKey As String = "POLY-EDIT-OHE01-39901-OH-ASHWOOD"
        Dim szMessage As String = Nothing
        Assert.True(app.m_Lanletra.Lock_Add(szKey, szMessage), szMessage)
        ' A second login is refused, and the message names the account holding the lock.
        Assert.False(other.m_Lanletra.Lock_Add(szKey, szMessage))
        Assert.Contains("DEMO", szMessage)
        Assert.True(app.m_Lanletra.Lock_Refresh(szKey, szMessage), szMessage)
        ' The release goes through m_Newtin of the same AppData. Afterwards, the other login can
        ' take the lock.
        Assert.True(app.m_Newtin.Lock_Delete(szKey, szMessage), szMessage)
        Assert.True(other.m_Lanletra.Lock_Add(szKey, szMessage), szMessage)
    End Sub

    <Fact>
    Public Sub PostedPolygonIsFoundByTheNextLoad()
        Dim app As AppData = Nothing
        Assert.True(Init(Nothing, app), app.m_szLastError)
        Dim p As FormLoadDataParams = Load(app, "OHE01", 1)
        ' A new polygon as the editor adds it; it reaches into BIRCHWOOD.
        Dim ps As New PolygonSelection
        ' An id of -1 marks a polygon not yet posted. The new and modified flags mark it as one to
        ' post.
        ps.m_nPolygonID = -1
        ps.m_Polygon = New PolyMap.MapPoly("Duct bank,-83.01 40.01,-82.99 40.01,-82.99 40.02,-83.01 40.02")
        ps.m_szRemark = "New duct"
        ps.m_dtBirth = Today
        ps.m_dtDeath = #12/31/2050#
        ps.m_bNewSelection = True
        ps.m_bModified = True
        p.m_MemberPoly.Add(ps.m_nPolygonID, ps)
        ' Abort pressed as the posting starts: nothing is posted, and the run is no success.
        Dim aborted As New QuickMapPostPolyThread
        Dim d0 As New Done
        ' Setting m_bAbort in the Started handler makes the thread stop before posting. The run
        ' fails and the id stays -1.
        AddHandler aborted.Started, Sub() aborted.m_bAbort = True
        AddHandler aborted.Stopped, AddressOf d0.Stopped
        aborted.Start(p)
        Assert.False(d0.Wait())
        Assert.Equal(-1L, ps.m_nPolygonID)
        Dim t As New QuickMapPostPolyThread
        Dim d As New Done
        AddHandler t.Stopped, AddressOf d.Stopped
        t.Start(p)
        Assert.True(d.Wait(), p.m_szError)
        ' A successful post replaces -1 with a positive id from the server.
        Assert.True(ps.m_nPolygonID > 0)

        Dim posted As PolygonSelection = CType(Load(app, "OHE01", 1).m_MemberPoly(ps.m_nPolygonID), PolygonSelection)
        Assert.Equal("Duct bank", posted.m_Polygon.Name)
        Assert.Equal(ps.m_Polygon.Parts.Part(0).Count, posted.m_Polygon.Parts.Part(0).Count)
        Assert.Equal(2, app.m_Lanletra.SQL_SELECT_COUNT("SELECT COUNT(*) FROM [Shapes] WHERE [member_id] = 1 AND [co] = '903'"))
    End Sub
End Class
