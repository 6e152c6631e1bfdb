' ****************************************************************************************
' * This Class Holds The Main Init Parameter Block:
' ****************************************************************************************
Public Class MbrGridMain_INIT_PARAMS
    ''' <summary>
    ''' When True, PerformInit first tries to connect to the server through Lanletra.ParsleyEx,
    ''' making up to four attempts; when False, that step is skipped.
    ''' </summary>
    Public m_bDoParsley As Boolean
    ''' <summary>
    ''' Shared state for the whole init run: PerformInit reads its connection settings and writes
    ''' every loaded dataset, flag and error message into it.
    ''' </summary>
    Public m_AppData As AppData = Nothing
End Class

' ****************************************************************************************
' * Initializes The Data For The Main Member Polygon Maintenance Form Using A Thread.
' ****************************************************************************************
Public Class FormInitThread
    ''' <summary>
    ''' Raised by Run on the worker thread after PerformInit returns or throws; bSuccess is False on
    ''' every failure, and m_szLastError then holds the reason.
    ''' </summary>
    Public Event Stopped(ByVal bSuccess As Boolean)
    Public Event Started()
    ''' <summary>
    ''' Raised on the worker thread before each loading stage, so the text names the step now
    ''' running.
    ''' </summary>
    Public Event StatusUpdate(ByVal szStatus As String)
    Private m_Thread As System.Threading.Thread
    ''' <summary>
    ''' Set by Start before the thread begins; Run, PerformInit and the helpers all read it, so none
    ''' of them can run before Start.
    ''' </summary>
    Private m_InitParam As MbrGridMain_INIT_PARAMS = Nothing

    ' Public Interface:
    Public Sub Start(ByVal theParam As MbrGridMain_INIT_PARAMS)

        ' Start The Thread:
        m_InitParam = theParam
        ' Start returns at once; Run runs on the new thread, and all three events are raised on
        ' that thread.
        Dim Start As New System.Threading.ThreadStart(AddressOf Run)
        m_Thread = New System.Threading.Thread(Start)
        m_Thread.Name = "Init_Thread"
        m_Thread.Start()

    End Sub

    ' The Thread:
    Public Sub Run()

        ' Stays False when PerformInit throws, so Stopped reports failure.
        Dim bRV As Boolean = False

        RaiseEvent Started()
        Try
            bRV = PerformInit()
        Catch ex As Exception
            ' On an exception, the message, source and stack trace go into m_szLastError, with
            ' blank lines between them. Any failed step, including Rows(0) on an empty user
            ' result, ends up here.
            m_InitParam.m_AppData.m_szLastError = ex.Message & vbCrLf & vbCrLf & ex.Source & vbCrLf & vbCrLf & ex.StackTrace
            bRV = False
        End Try
        RaiseEvent Stopped(bRV)

    End Sub

    ''' <summary>
    ''' Runs the loading steps in a fixed order, each depending on the last: connect, server
    ''' settings, user row, authorization, member codes, counties, shape counts, then grid counts.
    ''' Every False return first sets m_AppData.m_szLastError, and the results are stored in
    ''' m_AppData.
    ''' </summary>
    Public Function PerformInit() As Boolean

        Dim DS As DataSet = Nothing
        Dim DR As DataRow
        Dim szSQL As String
        Dim szErr As String
        Dim szData As String = Nothing

        ' -----------------------------------------------------------------------------------------------------------------------
        ' Create A Connection To The Server:
        ' -----------------------------------------------------------------------------------------------------------------------
        If m_InitParam.m_bDoParsley Then
            Dim bSuccessfulParsley As Boolean = False
            ' Worst case is four failed attempts, each followed by a 250 ms sleep, about one
            ' second in all before giving up.
            For nAttempt As Integer = 1 To 4
                If Lanletra.ParsleyEx(m_InitParam.m_AppData.ServerHostname, m_InitParam.m_AppData.ServerPort, szErr) Then
                    bSuccessfulParsley = True
                    Exit For
                Else
                    System.Threading.Thread.Sleep(250)
                End If
            Next nAttempt
            If Not bSuccessfulParsley Then
                m_InitParam.m_AppData.m_szLastError = "Error Communicating With Server"
                Return False
            End If
        End If

        ' Get The Version:
        m_InitParam.m_AppData.m_szVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString

        ' Save For Health Check:
        With m_InitParam.m_AppData
            ' Stores the host, port, account in upper case, password and the current time taken
            ' from m_Lanletra.
            .SetConnectionInfo(
            .m_Lanletra.web_host,
            .m_Lanletra.web_port,
            .m_Lanletra.account.ToUpper,
            .m_Lanletra.password,
            Now())
        End With

        ' -----------------------------------------------------------------------------------------------------------------------
        ' Get System Variables:

        ' Status Update:
        RaiseEvent StatusUpdate("Getting System Variables")

        ' Get The Server INI File:
        szData = m_InitParam.m_AppData.m_Lanletra.GetCommand("GetIni;", True)
        ' Passes the raw "GetIni;" reply to LOAD_LANLETRA_INI. A False result from it ends the
        ' init, because the later steps rely on those settings, such as m_szDefaultState and
        ' m_szCenterName.
        If Not m_InitParam.m_AppData.LOAD_LANLETRA_INI(szData) Then
            m_InitParam.m_AppData.m_szLastError = "Error: Failed to get server settings"
            Return False
        End If

        ' -----------------------------------------------------------------------------------------------------------------------
        ' Status Update:
        RaiseEvent StatusUpdate("Getting Account Information")

        ' Get Our User Account:
        szSQL = String.Format("SELECT * FROM [Users] WHERE [account]='{0}'", m_InitParam.m_AppData.ServerUsername.Replace("'", "''"))
        ' The username has each single quote doubled before it goes into the SQL literal, so
        ' O'Neil is sent as 'O''Neil'.
        If Not HELPER_GetDataSet(szSQL, DS, 4) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading User Data"
            Return False
        End If
        m_InitParam.m_AppData.m_DS_USER = DS
        ' Only the first matching user row is read; its ingroup value drives the authorization
        ' query below.
        DR = DS.Tables(0).Rows(0)
        m_InitParam.m_AppData.m_szIngroup = DR("ingroup")
        ' DS now belongs to m_DS_USER. Clearing the local keeps the next HELPER_GetDataSet call
        ' from disposing it, because that helper disposes any dataset it is handed.
        DS = Nothing

        ' -----------------------------------------------------------------------------------------------------------------------
        ' Validate The Program Authorization:
        ' -----------------------------------------------------------------------------------------------------------------------
        RaiseEvent StatusUpdate("Checking Authorization")

        ' Authorization needs at least one Group_Programs row for this program name and the user's
        ' group; the id values themselves are not used.
        szSQL = "SELECT [id] FROM [Group_Programs] where [program]='Member Polygon Maintenance' and [ingroup]='" & m_InitParam.m_AppData.m_szIngroup.Replace("'", "''") & "'"
        If Not HELPER_GetDataSet(szSQL, DS, 4) Then
            m_InitParam.m_AppData.m_szLastError = "Error checking authorization for this program."
            Return False
        End If
        If DS.Tables(0).Rows.Count = 0 Then
            m_InitParam.m_AppData.m_szLastError = "No authorization to run this program."
            Return False
        End If
        ' The dataset is not kept, so it is disposed here rather than handed to the next query.
        DS.Dispose() : DS = Nothing

        ' -----------------------------------------------------------------------------------------------------------------------
        ' Get Our Member Codes:
        ' -----------------------------------------------------------------------------------------------------------------------
        RaiseEvent StatusUpdate("Getting Member Codes")

        ' SQL TO GET THE MEMBER CODES:
        '#6903 - Display ALL members for editing
        szSQL = String.Format("SELECT DISTINCT [Members].[member_id], [Members].[code], [Members].[name], [User_Members].[read_only] FROM [User_Members], [Members] WHERE ([User_Members].[account]='{0}' AND [User_Members].[member_id] = [Members].[member_id]) OR ([User_Members].[account]='{0}' AND [User_Members].[member_id] = -1) ORDER BY [Members].[code]", m_InitParam.m_AppData.m_Lanletra.account.Replace("'", "''"))

        If Not HELPER_GetDataSet(szSQL, DS, 4) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading Member Codes"
            Return False
        End If
        ' The stored dataset comes from a second, direct GetSqlDs call, and it is this result
        ' whose row count is checked. A zero count stops the init, which also ensures that the
        ' later IN (...) lists are never empty.
        m_InitParam.m_AppData.m_DS_MemberCodes = m_InitParam.m_AppData.m_Lanletra.GetSqlDs(szSQL, False)
        If m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0).Rows.Count <= 0 Then
            m_InitParam.m_AppData.m_szLastError = "Error: No Member Codes Assigned To This Account"
            Return False
        End If

        ' -----------------------------------------------------------------------------------------------------------------------
        ' Get The Counties:

        ' Status Update:
        RaiseEvent StatusUpdate("Getting Counties")

        szSQL = "SELECT [States].[st], [Counties].[co], [States].[state], [Counties].[county] FROM [States], [Counties] WHERE [States].[st] = [Counties].[st] ORDER BY [States].[st], [Counties].[co]"
        If Not HELPER_GetDataSet(szSQL, DS, 4) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading Counties"
            Return False
        End If
        ' As with member codes, the stored counties come from a direct GetSqlDs call made after
        ' HELPER_GetDataSet has passed.
        m_InitParam.m_AppData.m_DS_Counties = m_InitParam.m_AppData.m_Lanletra.GetSqlDs(szSQL, False)

        ' We Use Server-Side County Polygons In Ohio:
        If m_InitParam.m_AppData.m_szDefaultState = "OH" Then    'This works for Ohio

            ' Set before the polygon download, so it stays True even if the load below fails.
            m_InitParam.m_AppData.m_bPostExtraCountyIntersectionShapes = True

            ' Status Update:
            RaiseEvent StatusUpdate("Loading County Polygons")

            ' Get The County Polygons:
            szData = m_InitParam.m_AppData.m_Lanletra.GetPage(String.Format("/newtinweb/CountyPolygons_{0}.txt", m_InitParam.m_AppData.m_szDefaultState))
            ' A reply that is Nothing, empty, or starts with "ERR" is a failure. Only the "ERR"
            ' case puts the server text into the error message.
            If szData Is Nothing OrElse szData.Length = 0 OrElse szData.StartsWith("ERR") Then
                If szData IsNot Nothing AndAlso szData.StartsWith("ERR") Then
                    m_InitParam.m_AppData.m_szLastError = "Error Loading County Polygons: " & szData
                Else
                    m_InitParam.m_AppData.m_szLastError = "Error Loading County Polygons (No Data)"
                End If
                Return False
            End If
            m_InitParam.m_AppData.LoadCountyPolygonsFromString(szData)
            ' Non-empty data that yields no polygons after parsing is treated as invalid.
            If m_InitParam.m_AppData.m_CountyPolygons.Count = 0 Then
                m_InitParam.m_AppData.m_szLastError = "Error Loading County Polygons (Invalid Data)"
                Return False
            End If

        End If

        ' -----------------------------------------------------------------------------------------------------------------------
        ' Get The Grid Counts:
        ' -----------------------------------------------------------------------------------------------------------------------
        ' New Way - We Do All The Members At Once, But The Codes!
        ' -----------------------------------------------------------------------------------------------------------------------
        ' Status Update:
        If m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0).Rows.Count > 48 Then
            ' With more than 48 member codes, one query counts shapes for every member, which
            ' avoids a long IN list. With 48 or fewer, only the listed members are counted.
            RaiseEvent StatusUpdate("Getting Polygon Counts (All Members)")
            szSQL = "SELECT [member_id], [st], [co], COUNT(*) AS [CNT] FROM [Shapes] WITH (NOLOCK) GROUP BY [member_id], [st], [co]"
        Else
            RaiseEvent StatusUpdate("Getting Polygon Counts")
            With New System.Text.StringBuilder(1024)
                Dim RowsMC As DataTable
                Dim RowMC As DataRow
                Dim bFirst As Boolean

                RowsMC = m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0)
                bFirst = True

                .Append("SELECT [member_id], [st], [co], COUNT(*) AS [CNT] FROM [Shapes] WITH (NOLOCK)")
                .Append(" WHERE [member_id] IN (")

                For Each RowMC In RowsMC.Rows
                    If bFirst Then
                        bFirst = False
                    Else
                        .Append(",")
                    End If
                    ' CInt puts the ids into the SQL as plain numbers. For ids 3, 17 and 42 the
                    ' clause reads WHERE [member_id] IN (3,17,42).
                    .AppendFormat("{0}", CInt(RowMC("member_id")))
                Next
                RowMC = Nothing
                .Append(") GROUP BY [member_id], [st], [co]")
                szSQL = .ToString
            End With
        End If

        ' No More DS_MEMBERS:
        If Not HELPER_GetDataSet(szSQL, DS) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading Shape Counts"
            Return False
        End If

        ' Shape counts load on every path. Only the grid counts below can be deferred.
        m_InitParam.m_AppData.LOAD_ShapeCounts(DS)
        DS.Dispose()
        DS = Nothing
        ' For the UNCC center, init succeeds here with grid counts deferred, and no disclaimer is
        ' fetched.
        If m_InitParam.m_AppData.m_szCenterName = "UNCC" Then
            ' We Do Not Do This Now (UNCC):
            m_InitParam.m_AppData.m_bGridCountsDeferred = True
            Return True
        Else
            ' Old Way - See Which Ones We [Still] Need To Grab:

            ' Validate Grid Counts:
            If HELPER_GetGridCounts() Then

                ' Other Data:
                Try
                    ' A failed disclaimer fetch leaves an empty disclaimer but does not fail the
                    ' init.
                    m_InitParam.m_AppData.m_szDisclaimer = m_InitParam.m_AppData.m_Lanletra.GetPage("/newtinweb/MemberPolygonMaint_DISCLAIMER.txt")      'DISCLAIMER
                Catch ex As Exception
                    m_InitParam.m_AppData.m_szDisclaimer = ""
                End Try

                Return True

            Else
                ' NB: If It Failed, The Function Set The Error!
            End If
        End If
        ' Reached only when HELPER_GetGridCounts returns False, and it sets m_szLastError before
        ' doing so.
        Return False
    End Function

    ''' <summary>
    ''' Loads the per-member, state and county polygon counts in one query when there are few member
    ''' codes. Otherwise it only flags them as deferred. Both outcomes count as success, so False
    ''' means that only the query failed.
    ''' </summary>
    Public Function HELPER_GetGridCounts() As Boolean

        Dim RowsMC As DataTable
        Dim RowMC As DataRow
        Dim nCodeCount As Integer
        Dim aryRequestMembers As ArrayList
        Dim DS As DataSet
        Dim bFirst As Boolean
        Dim szSQL As String
        Dim MAXIMUM_TO_REQUEST_IN_A_SINGLE_QUERY As Integer

        ' The Datasets:
        RowsMC = m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0)
        ' PerformInit has already rejected a zero count, so the IN list built below always has at
        ' least one id.
        nCodeCount = RowsMC.Rows.Count
        aryRequestMembers = New ArrayList(nCodeCount + 1)

        ' Go Thru All The Member Codes And Add Them To The Array:
        With New System.Text.StringBuilder(1024)

            ' Get The Grid Counts Array:
            For Each RowMC In RowsMC.Rows
                aryRequestMembers.Add(CInt(RowMC("member_id")))
            Next

            ' We Can No Longer Do This If We Have More Than 48 Codes:
            ' See If ArrayList Is Empty:
            MAXIMUM_TO_REQUEST_IN_A_SINGLE_QUERY = 25
            ' With 25 codes the counts are queried now. With 26 the query is skipped and
            ' m_bGridCountsDeferred is set to True instead.
            If nCodeCount <= MAXIMUM_TO_REQUEST_IN_A_SINGLE_QUERY Then
                ' Status Update:
                RaiseEvent StatusUpdate(String.Format("Getting Grid Counts ({0} Member{1})", nCodeCount, IIf(nCodeCount = 1, "", "s")))

                ' GET MY_DATASET:
                .Length = 0
                ' Each result row holds one member_id, st and co, with CNT being the number of
                ' Polygon_Members rows joined to Polygons in that county.
                .Append("SELECT PM.[member_id], P.[st], P.[co], COUNT(*) AS [CNT] FROM [Polygon_Members] PM JOIN [Polygons] P ON PM.[polygon] = P.[polygon]")
                .Append(" WHERE PM.[member_id] IN (")
                bFirst = True
                For Each RowMC In RowsMC.Rows
                    If bFirst Then
                        bFirst = False
                    Else
                        .Append(",")
                    End If
                    .AppendFormat("{0}", CInt(RowMC("member_id")))
                Next
                .Append(") GROUP BY PM.[member_id], P.[st], P.[co]")

                szSQL = .ToString
                If Not HELPER_GetDataSet(szSQL, DS) Then
                    m_InitParam.m_AppData.m_szLastError = "Error Loading Grid Counts"
                    Return False
                End If

                ' LOAD_GridCounts reads the grouped rows. Afterwards the dataset is disposed,
                ' since it is not kept.
                m_InitParam.m_AppData.LOAD_GridCounts(DS)
                DS.Dispose()
                DS = Nothing

                ' Grid Counts Not Deferred:
                m_InitParam.m_AppData.m_bGridCountsDeferred = False
                Return True
            Else
                ' Defer Our Grid Counts:
                m_InitParam.m_AppData.m_bGridCountsDeferred = True
                Return True
            End If
        End With
    End Function

    ''' <summary>
    ''' DS is ByRef. Any dataset already in it is disposed before each attempt, so callers clear DS
    ''' after storing a result they want to keep. It makes up to four attempts with a 250 ms pause
    ''' after each invalid result. On final failure DS holds the last result returned.
    ''' </summary>
    Private Function HELPER_GetDataSet(ByVal szSQL As String, ByRef DS As DataSet, Optional ByVal nMaxTries As Integer = 4) As Boolean
        Dim bSuccess As Boolean
        Dim nAttempt As Integer

        bSuccess = False
        For nAttempt = 1 To 4
            If DS IsNot Nothing Then
                DS.Dispose()
                DS = Nothing
            End If
            DS = m_InitParam.m_AppData.m_Lanletra.GetSqlDs(szSQL, False)
            ' A dataset counts as success only when Global_Functions.ValidateDataSet accepts it;
            ' otherwise the query is sent again.
            If Global_Functions.ValidateDataSet(DS) Then
                bSuccess = True
                Exit For
            Else
                System.Threading.Thread.Sleep(250)
            End If
        Next nAttempt
        Return bSuccess
    End Function

End Class
