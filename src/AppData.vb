' AppData holds the program's shared state: the server connection and the Lanletra client built
' from it, options read from server-supplied INI text and a local defaults file, county polygons
' keyed by FIPS, and per-member shape and grid count tables. ParseCommandLineArguments pulls host,
' port and credentials out of the single launch argument, and SetConnectionInfo stores them and
' replaces m_Lanletra. LOAD_LANLETRA_INI fills the migration settings. SwitchToMigrationServer and
' SwitchToMainServer use those settings and must be called as a pair in that order, because the
' main server is parked in m_ConnectionInfoMainServer only between the two calls. The count tables
' use keys of the form "member.stco", are filled from DataSets by the LOAD_ methods and are read
' back by the Get…Count methods.
Imports System
Imports System.IO
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.Windows.Forms

Public Class AppData
    ''' <summary>
    ''' Collects every county except szFIPS_Exclude whose polygon really intersects the selection's
    ''' polygon. A cheap bounding-rectangle rejection runs before the exact Intersects test. The
    ''' comparisons treat Top as the larger y than Bottom. Example: with a selection extent of Left
    ''' 10 and Right 20, a county with Left 25 is skipped without testing its shape. Each hit
    ''' appends an entry built from a new PolygonSelection constructed from objPS, not from objPS
    ''' itself.
    ''' </summary>
    Public Sub GetExtraCountyIntersections(ByRef szFIPS_Exclude As String, ByRef objPS As PolygonSelection, ByRef A_Extra As ArrayList)

        Dim poly As PolyMap.MapPoly
        Dim rcPoly As PolyMap.MapRect
        Dim de As DictionaryEntry
        Dim shape As PolyMap.MapPoly = objPS.m_Polygon
        Dim MapRect As PolyMap.MapRect = shape.Extent(Nothing)
        Dim sz As String = String.Empty

        For Each de In m_CountyPolygons
            sz = CStr(de.Key)
            poly = CType(de.Value, PolyMap.MapPoly)
            rcPoly = poly.Extent(Nothing)
            ' String.Compare is case-sensitive here, so the exclusion only matches a key spelled
            ' exactly like szFIPS_Exclude.
            If String.Compare(sz, szFIPS_Exclude) <> 0 Then
                If rcPoly.Left > MapRect.Right Then Continue For
                If rcPoly.Right < MapRect.Left Then Continue For
                If rcPoly.Top < MapRect.Bottom Then Continue For
                If rcPoly.Bottom > MapRect.Top Then Continue For
                If poly.Intersects(shape) Then
                    A_Extra.Add(New CExtraCountyIntersection(sz, New PolygonSelection(objPS)))
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Expects repeating three-line records: a FIPS line, an extent line and a shape line. Reading
    ''' stops when a FIPS line is missing. The table is cleared first, so each call replaces all
    ''' counties rather than merging.
    ''' </summary>
    Public Sub LoadCountyPolygonsFromString(ByRef szData As String)
        Dim szFIPS As String
        Dim szExtent As String
        Dim szShape As String
        Dim poly As PolyMap.MapPoly
        Dim sr As StringReader = New StringReader(szData)
        m_CountyPolygons.Clear()
        Do
            szFIPS = sr.ReadLine()
            If szFIPS Is Nothing Then Exit Do
            szExtent = sr.ReadLine()
            szShape = sr.ReadLine()
            poly = New PolyMap.MapPoly(szShape, szExtent)
            ' On a duplicate FIPS the first record wins and later ones are dropped.
            If Not m_CountyPolygons.ContainsKey(szFIPS) Then
                m_CountyPolygons.Add(szFIPS, poly)
            End If
        Loop
        sr.Close()
        sr = Nothing
    End Sub

    ''' <summary>
    ''' Saves the current connection, then reconnects to m_szMigrationServer with the same port,
    ''' username, password and login time. The fields are copied one by one because
    ''' SetConnectionInfo overwrites m_ConnectionInfo in place, and a shared reference would lose
    ''' the main server. Calling this twice without SwitchToMainServer in between saves the
    ''' migration server as the "main" one.
    ''' </summary>
    Public Sub SwitchToMigrationServer()
        m_ConnectionInfoMainServer = New ConnectionInfo()
        m_ConnectionInfoMainServer.m_szServer = m_ConnectionInfo.m_szServer
        m_ConnectionInfoMainServer.m_nPort = m_ConnectionInfo.m_nPort
        m_ConnectionInfoMainServer.m_szUsername = m_ConnectionInfo.m_szUsername
        m_ConnectionInfoMainServer.m_szPassword = m_ConnectionInfo.m_szPassword
        m_ConnectionInfoMainServer.m_szLoginTime = m_ConnectionInfo.m_szLoginTime
        SetConnectionInfo(m_szMigrationServer, m_ConnectionInfoMainServer.m_nPort, m_ConnectionInfoMainServer.m_szUsername, m_ConnectionInfoMainServer.m_szPassword, m_ConnectionInfoMainServer.m_szLoginTime)
    End Sub
    ''' <summary>
    ''' Reconnects to the saved main server, then resets the saved copy to a blank ConnectionInfo,
    ''' so it is only meaningful after SwitchToMigrationServer.
    ''' </summary>
    Public Sub SwitchToMainServer()
        SetConnectionInfo(m_ConnectionInfoMainServer.m_szServer, m_ConnectionInfoMainServer.m_nPort, m_ConnectionInfoMainServer.m_szUsername, m_ConnectionInfoMainServer.m_szPassword, m_ConnectionInfoMainServer.m_szLoginTime)
        m_ConnectionInfoMainServer = New ConnectionInfo()
    End Sub
    ''' <summary>
    ''' Returns "" for counties not on the migration list. The loop does not stop at the first
    ''' match, so if a FIPS was listed twice the last date wins.
    ''' </summary>
    Public Function GetUserMigrationNotifyMessage(ByVal szFIPS As String) As String
        Dim bFound As Boolean = False
        Dim dtDate As DateTime
        For Each c As CMigrationCounty In m_MigrationServer_Counties
            If c.m_szFIPS = szFIPS Then
                dtDate = c.m_dtMigrationDate
                bFound = True
            End If
        Next
        If Not bFound Then
            Return ""
        End If
        Dim msg As String
        ' The INI stores line breaks as the two characters backslash-n; "$D" becomes the migration
        ' date in general short format ("g").
        msg = m_szMigrationNotifyMessage.Replace("\n", System.Environment.NewLine)
        msg = msg.Replace("$D", dtDate.ToString("g"))
        Return msg
    End Function
    Public Sub AddMigrationCountyAndDate(ByVal szData As String)
        Dim m As CMigrationCounty
        Dim d() As String
        ' Expects "FIPS,date". A missing comma or an unparsable date throws, and the exception
        ' reaches LOAD_LANLETRA_INI's caller.
        d = szData.Split(","c)
        m = New CMigrationCounty(d(0).Trim(), DateTime.Parse(d(1).Trim()))
        ' No duplicate check: a repeated county adds a second entry, and the date lookups take the
        ' last one.
        m_MigrationServer_Counties.Add(m)
    End Sub
    ''' <summary>
    ''' Returns New DateTime (DateTime.MinValue) as the not-found marker, so use IsMigrationCounty
    ''' to tell a missing county apart from a real date.
    ''' </summary>
    Public Function GetMigrationDate(ByVal szFIPS As String) As DateTime
        Dim bFound As Boolean = False
        Dim dtDate As DateTime
        For Each c As CMigrationCounty In m_MigrationServer_Counties
            If c.m_szFIPS = szFIPS Then
                dtDate = c.m_dtMigrationDate
                bFound = True
            End If
        Next
        If Not bFound Then
            Return New System.DateTime()
        End If
        Return dtDate
    End Function
    Public Function IsMigrationCounty(ByVal szFIPS As String) As Boolean
        For Each c As CMigrationCounty In m_MigrationServer_Counties
            If c.m_szFIPS = szFIPS Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' True only when the INI turned on both qmgridding and qmgridlets; it decides whether
    ''' GET_SQL_MEMBER_GRIDS selects the gridlet column.
    ''' </summary>
    Public ReadOnly Property Gridlets() As Boolean
        Get
            Return m_bQuickMapGridding And m_bQuickMapGridlets
        End Get
    End Property
    ''' <summary>
    ''' Overwrites the current connection fields and replaces m_Lanletra with a new client, which
    ''' m_Newtin also returns. The port is narrowed to Int16, so a value above 32767 (for example
    ''' 40000) throws OverflowException before the new client is made.
    ''' </summary>
    Public Function SetConnectionInfo(ByVal szServer As String, ByVal nPort As Integer, ByVal szUsername As String, ByVal szPassword As String, ByVal szLoginTime As String)
        m_ConnectionInfo.m_szServer = szServer
        m_ConnectionInfo.m_nPort = nPort
        m_ConnectionInfo.m_szUsername = szUsername
        m_ConnectionInfo.m_szPassword = szPassword
        m_ConnectionInfo.m_szLoginTime = szLoginTime
        m_Lanletra = Nothing
        m_Lanletra = New Lanletra(szServer, CType(nPort, Int16), szUsername, szPassword)
    End Function
    ''' <summary>
    ''' These properties read m_ConnectionInfo, so while switched to the migration server they
    ''' report the migration server, not the main one.
    ''' </summary>
    Public ReadOnly Property ServerHostname() As String
        Get
            Return m_ConnectionInfo.m_szServer
        End Get
    End Property
    Public ReadOnly Property ServerPort() As Integer
        Get
            Return m_ConnectionInfo.m_nPort
        End Get
    End Property
    Public ReadOnly Property ServerUsername() As String
        Get
            Return m_ConnectionInfo.m_szUsername
        End Get
    End Property
    Public ReadOnly Property ServerPassword() As String
        Get
            Return m_ConnectionInfo.m_szPassword
        End Get
    End Property
    Public ReadOnly Property ServerLoginTime() As String
        Get
            Return m_ConnectionInfo.m_szLoginTime
        End Get
    End Property
    ''' <summary>
    ''' Steps back one day at a time from now until the weekday matches, keeping the current time of
    ''' day. If today is already theDay it returns now. Example: on a Wednesday, asking for Monday
    ''' takes two steps back.
    ''' </summary>
    Public Function GetPreviousDayOfWeek(ByVal theDay As System.DayOfWeek) As DateTime
        Dim dtTest As DateTime = DateTime.Now
        Dim tsOneDay As System.TimeSpan
        tsOneDay = New TimeSpan(1, 0, 0, 0)
        While dtTest.DayOfWeek <> theDay
            dtTest = dtTest.Subtract(tsOneDay)
        End While
        Return dtTest
    End Function
    ''' <summary>
    ''' Only an exact, case-sensitive "ST " prefix is rewritten: "ST JOHNS" becomes "ST. JOHNS",
    ''' while "STARK" and "st johns" are unchanged.
    ''' </summary>
    Public Shared Function FixCountyName(ByVal szCounty As String) As String
        If szCounty.StartsWith("ST ") = True Then
            Return String.Format("ST. {0}", szCounty.Substring(3))
        Else
            Return szCounty
        End If
    End Function
    ''' <summary>
    ''' Returns the launch path's folder including its trailing backslash ("C:\App\x.exe" gives
    ''' "C:\App\"). With no backslash it returns "", and the INI file name then resolves against the
    ''' current directory.
    ''' </summary>
    Public Shared Function GetApplicationPath() As String
        Dim nIndex As Integer
        Dim szResult As String
        Dim szArgs As String() = System.Environment.GetCommandLineArgs()
        szResult = ""
        If szArgs.Length > 0 Then
            nIndex = szArgs(0).LastIndexOf("\")
            If nIndex >= 0 Then
                szResult = szArgs(0).Substring(0, nIndex + 1)
            End If
        End If
        Return szResult
    End Function
    ''' <summary>
    ''' Reads KEY=VALUE lines from the local INI. The split is limited to two parts so values may
    ''' contain '='. Keys are case-sensitive and unknown keys are ignored. A missing file leaves the
    ''' defaults untouched. Any read error is swallowed, keeping whatever was loaded before the
    ''' error.
    ''' </summary>
    Public Sub INI_LoadDefaults()
        Dim szFILE As String
        Dim sr As StreamReader = Nothing
        Dim szLine As String
        Dim bFound As Boolean
        Dim nLine As Integer
        Dim szData() As String = Nothing
        Dim nWordIndex As Integer
        Dim nListIndex As Integer
        szFILE = GetApplicationPath() & "MbrPolyMaint.INI"
        Try
            If System.IO.File.Exists(szFILE) = False Then Exit Sub
            sr = New StreamReader(szFILE)
            szLine = sr.ReadLine()
            nLine = 1
            While Not szLine Is Nothing
                szData = szLine.Split("=".ToCharArray(), 2)
                If szData.Length = 2 Then
                    Select Case szData(0)
                        Case "SERVERS"
                            szLine = szData(1)
                            szData = szLine.Split(",".ToCharArray())
                            ' SERVERS replaces the whole list, de-duplicated while keeping
                            ' first-seen order; "a,b,a" gives [a, b].
                            m_DefaultServers = New ArrayList(10)
                            For nWordIndex = 0 To UBound(szData, 1)
                                bFound = False
                                For nListIndex = 0 To m_DefaultServers.Count - 1
                                    If CStr(m_DefaultServers.Item(nListIndex)) = szData(nWordIndex) Then
                                        bFound = True
                                    End If
                                Next
                                If Not bFound Then
                                    m_DefaultServers.Add(szData(nWordIndex))
                                End If
                            Next
                        Case "ACCOUNT"
                            m_DefaultAccount = szData(1)

                    End Select
                End If
                szLine = sr.ReadLine()
                nLine += 1
            End While
            sr.Close()
        Catch ex As Exception
            ' sr is still Nothing if the StreamReader constructor threw, so the inner Try absorbs
            ' the resulting exception from Close.
            Try
                sr.Close()
            Catch ex2 As Exception
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Moves the current server to the top of the most-recently-used list and rewrites the whole
    ''' INI. The entry is the lower-cased host, with ":port" added unless the port is 80. For
    ''' example, host "HostA" on port 8080 gives "hosta:8080". ACCOUNT comes from m_Lanletra, not
    ''' m_DefaultAccount. m_Lanletra is used outside the Try, so it must be set before calling.
    ''' </summary>
    Public Sub INI_SaveDefaults()
        Dim szFILE As String
        Dim sr As StreamWriter = Nothing
        Dim builder As StringBuilder
        Dim nIndex As Integer
        Dim szServer As String

        szFILE = GetApplicationPath() & "MbrPolyMaint.INI"
        If m_Lanletra.web_port = 80 Then
            szServer = m_Lanletra.web_host.ToLower()
        Else
            szServer = String.Format("{0}:{1}", m_Lanletra.web_host.ToLower(), m_Lanletra.web_port)
        End If
        'remove from list if present
        For nIndex = 0 To m_DefaultServers.Count - 1
            ' Exit For is required: after RemoveAt the list is shorter but the loop bound was
            ' fixed at entry, so continuing would index past the end.
            If CStr(m_DefaultServers.Item(nIndex)) = szServer Then
                m_DefaultServers.RemoveAt(nIndex)
                Exit For
            End If
        Next

        'add to top of list
        m_DefaultServers.Insert(0, szServer)
        builder = New StringBuilder(512)
        For nIndex = 0 To m_DefaultServers.Count - 1
            If nIndex > 0 Then builder.Append(",")
            builder.Append(CStr(m_DefaultServers.Item(nIndex)))
        Next
        Try
            sr = New StreamWriter(szFILE, False)
            sr.WriteLine(String.Format("SERVERS={0}", builder.ToString()))
            sr.WriteLine(String.Format("ACCOUNT={0}", m_Lanletra.account))
            sr.Close()
        Catch ex As Exception
            Try
                sr.Close()
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

#Region "Connection/Server Info"

    ''' <summary>
    ''' Succeeds only with exactly one argument after the executable. With no argument it returns
    ''' False and leaves szError empty, so callers can tell "not launched by link" from a bad link.
    ''' Output parameters are assigned before the time check, so they are filled even when the link
    ''' has expired. Any exception becomes False with its message in szError.
    ''' </summary>
    Public Shared Function ParseCommandLineArguments(ByRef szHost As String, ByRef nPort As Integer, ByRef szUsername As String, ByRef szPassword As String, ByRef szDateTime As String, ByRef szAppName As String, ByRef szError As String) As Boolean
        Try
            Dim szArgs() As String
            Dim szData() As String
            Dim szSection As String
            Dim nIndex As Integer
            Dim nIndexStartChar As Integer
            Dim szHexEncodedSection As String
            Dim szDecodedData As String
            Dim szEncodedSection As String
            Dim szDecodedSection As String
            Dim dtDateTime As DateTime
            Dim tsTimeLapsed As TimeSpan
            Dim tsOneDay As TimeSpan

            szError = ""

            szArgs = System.Environment.GetCommandLineArgs()
            If szArgs.Length <> 2 Then
                Return False
            End If

            nIndex = szArgs(1).LastIndexOf("?")
            nIndexStartChar = szArgs(1).IndexOf("#")
            szHexEncodedSection = ""
            ' The encoded part lies between the last '?' and the first '#', and the condition
            ' forces it to be at least one character long. Example: "x?ABCD#y" gives '?' at 1 and
            ' '#' at 6, so Substring(2, 4) yields "ABCD". A '#' placed before the '?' fails this
            ' check.
            If nIndex >= 0 And nIndexStartChar > (nIndex + 1) Then
                szHexEncodedSection = szArgs(1).Substring(nIndex + 1, nIndexStartChar - nIndex - 1)
            Else
                szError = String.Format("Invalid Argument Format (2) ({0},{1})", nIndex, nIndexStartChar)
                Return False
            End If

            szEncodedSection = Crypto.HexDecode(szHexEncodedSection)
            ' The first six decoded characters are passed separately from the rest. Decoded text
            ' shorter than six characters makes Substring throw, which the Catch turns into
            ' szError.
            szDecodedSection = Crypto.f(szEncodedSection.Substring(0, 6), False, szEncodedSection.Substring(6))
            szData = szDecodedSection.Split(",".ToCharArray())

            If szData.Length <> 6 Then
                szError = String.Format("Invalid Argument Format (3)({0})", szData.Length)
                Return False
            End If

            szHost = szData(0)
            ' Val reads leading digits only, so "8080x" gives 8080 and non-numeric text gives port
            ' 0.
            nPort = CInt(Val(szData(1)))
            szUsername = szData(2)
            szPassword = szData(3)
            szDateTime = szData(4)
            szAppName = szData(5)

            dtDateTime = DateTime.Parse(szDateTime)
            tsTimeLapsed = dtDateTime.Subtract(DateTime.Now)
            tsOneDay = New TimeSpan(1, 0, 0, 0)
            ' The stamp must lie within 24 hours of the local clock in either direction. A stamp
            ' 30 hours ahead is rejected, while one 23 hours behind (TotalHours -23) passes.
            If (tsTimeLapsed.TotalHours > 24 Or tsTimeLapsed.TotalHours < -24) Then
                szError = String.Format("Application Link Expired!{0}{0}Verify your computer is set to the correct time.{0}You can get the offical time from www.time.gov{0}If running from a web page, hit refresh.", System.Environment.NewLine)
                Return False
            End If

        Catch ex As Exception
            szError = ex.Message()
            Return False
        End Try

        Return True

    End Function

#End Region

#Region "Polygon Membership"

    ''' <summary>
    ''' Keys join member_id, st and co, so member 42, st "12" and co "031" give "42.12031". The
    ''' table is never cleared here, and Hashtable.Add throws on a duplicate key, so loading the
    ''' same rows twice fails.
    ''' </summary>
    Public Sub LOAD_ShapeCounts(ByRef DS As System.Data.DataSet)
        Dim szKey As String
        Dim dr As DataRow
        Dim nCount As Integer
        For Each dr In DS.Tables(0).Rows
            szKey = String.Format("{0}.{1}{2}", dr("member_id"), dr("st"), dr("co"))
            nCount = CInt(dr("CNT"))
            m_HASH_ShapeCounts.Add(szKey, nCount)
        Next

    End Sub
    ''' <summary>
    ''' The trailing dot in the prefix stops member 4 from matching keys of member 42.
    ''' </summary>
    Public Function MemberHasPolygonSelections(ByVal nMemberID As Int32) As Boolean
        Dim szKey As String
        Dim sz As String
        sz = String.Format("{0}.", nMemberID)
        For Each szKey In m_HASH_ShapeCounts.Keys
            If szKey.StartsWith(sz) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' ST and CO are joined with no separator, so they must be formatted exactly as the loaded
    ''' st/co columns (including any zero padding) or the lookup returns 0.
    ''' </summary>
    Public Function GetShapeCountForMemberCounty(ByVal nMemberID As Int32, ByVal szST As String, ByVal szCO As String) As Int32
        Dim szKey As String
        Dim nResult As Int32
        nResult = 0
        szKey = String.Format("{0}.{1}{2}", nMemberID, szST, szCO)
        If Not m_HASH_ShapeCounts.ContainsKey(szKey) Then
            Return 0
        End If
        nResult = CInt(m_HASH_ShapeCounts.Item(szKey))
        Return nResult
    End Function
#End Region

#Region "Gridlets"
    ''' <summary>
    ''' Same key scheme and duplicate rule as LOAD_ShapeCounts, but for m_HASH_GridCounts.
    ''' </summary>
    Public Sub LOAD_GridCounts(ByRef DS As System.Data.DataSet)
        Dim szKey As String
        Dim dr As DataRow
        Dim nCount As Integer
        For Each dr In DS.Tables(0).Rows
            szKey = String.Format("{0}.{1}{2}", dr("member_id"), dr("st"), dr("co"))
            nCount = CInt(dr("CNT"))
            m_HASH_GridCounts.Add(szKey, nCount)
        Next

    End Sub
    ''' <summary>
    ''' Returns -1 while m_bGridCountsDeferred is True, which it is by default, so callers can tell
    ''' "not loaded" apart from a true count of 0.
    ''' </summary>
    Public Function GetGridCountForMemberCounty(ByVal nMemberID As Int32, ByVal szST As String, ByVal szCO As String) As Int32
        Dim szKey As String
        Dim nResult As Int32
        If m_bGridCountsDeferred Then
            Return -1
        End If
        nResult = 0
        szKey = String.Format("{0}.{1}{2}", nMemberID, szST, szCO)
        If Not m_HASH_GridCounts.ContainsKey(szKey) Then
            Return 0
        End If
        nResult = CInt(m_HASH_GridCounts.Item(szKey))
        Return nResult
    End Function


    ''' <summary>
    ''' nMemberID is numeric and is formatted straight into the text. szCountyFilter is appended
    ''' verbatim after the WHERE conditions, so it must be empty or continue the clause, for example
    ''' starting with AND. The optional gridlet column shifts name, birth and death one position
    ''' right. The remarks form uses LEFT OUTER JOIN so polygons without a remark still appear, with
    ''' a null remark.
    ''' </summary>
    Public Function GET_SQL_MEMBER_GRIDS(ByVal bPolygonRemarks As Boolean, ByVal nMemberID As Int32, ByVal szCountyFilter As String) As String

        Dim sz As String

        Dim szGrid As String = ""
        If Gridlets Then
            szGrid = "PM.[gridlet], "
        End If
        If bPolygonRemarks Then
            sz = String.Format("SELECT PM.[polygon], {0} P.[name], PM.[birth], PM.[death], MPR.[remark]" & " FROM [Polygons] P WITH (NOLOCK INDEX(polygon)), [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)) LEFT OUTER JOIN [Member_Polygon_Remarks] MPR WITH (NOLOCK INDEX(polygon)) ON PM.[polygon] = MPR.[polygon] AND PM.[member_id] = MPR.[member_id]" & " WHERE P.[polygon] = PM.[polygon] AND PM.[member_id] = {1} {2}", szGrid, nMemberID, szCountyFilter)
        Else
            sz = String.Format("SELECT PM.[polygon], {0} P.[name], PM.[birth], PM.[death]" & " FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)), [Polygons] P WITH (NOLOCK INDEX(polygon))" & " WHERE P.[polygon] = PM.[polygon] AND PM.[member_id] = {1} {2}", szGrid, nMemberID, szCountyFilter)
        End If
        Return sz
    End Function
#End Region

    ''' <summary>
    ''' Returns False for Nothing, empty text or a reply starting with "ERR". Otherwise it returns
    ''' True even if no key was recognized. Blank lines, [section] headers, ';' or quote comments
    ''' and lines without '=' are skipped. Keys are case-insensitive, and unknown keys are ignored.
    ''' The boolean flags become False for any value other than "true".
    ''' </summary>
    Public Function LOAD_LANLETRA_INI(ByRef szINI As String) As Boolean
        Dim sr As StringReader
        Dim szLine As String
        Dim szData() As String

        If szINI Is Nothing Then Return False
        If szINI.Length = 0 Then Return False
        If szINI.StartsWith("ERR") Then Return False
        sr = New StringReader(szINI)
        szLine = sr.ReadLine()
        While Not szLine Is Nothing
            szLine = szLine.Trim()
            If szLine.Length <> 0 AndAlso Not szLine.StartsWith("[") _
              AndAlso Not szLine.StartsWith(";") AndAlso Not szLine.StartsWith("'") _
              AndAlso szLine.IndexOf("=") >= 0 Then
                szData = szLine.Trim().Split("=".ToCharArray(), 2)
                If szData.Length = 2 Then
                    Select Case szData(0).ToLower()
                        Case "name"
                            m_szServerName = szData(1)
                        Case "center"
                            m_szCenterName = szData(1)
                        Case "defaultstate"
                            ' Upper-cased so later state comparisons do not depend on how the INI
                            ' spelled the value.
                            m_szDefaultState = szData(1).ToUpper()
                        Case "defaultst"
                            m_szDefaultST = szData(1)
                        Case "company"
                            m_szCenterCompany = szData(1)
                        Case "qmgridding"
                            If szData(1).ToLower() = "true" Then
                                m_bQuickMapGridding = True
                            Else
                                m_bQuickMapGridding = False
                            End If
                        Case "qmgridlets"
                            If szData(1).ToLower() = "true" Then
                                m_bQuickMapGridlets = True
                            Else
                                m_bQuickMapGridlets = False
                            End If
                        Case "migration_server"
                            m_szMigrationServer = szData(1).Trim()
                        Case "migration_county"
                            AddMigrationCountyAndDate(szData(1))
                        Case "migration_notify_message" 'format same as MESSAGE with \\n replaced with \n (for multiple lines)
                            m_szMigrationNotifyMessage = szData(1).Trim()
                        Case "grid_poly_maint_orthos"
                            m_bOrthosEnabled = StringIsTrue(szData(1))
                        Case "grid_poly_maint_ortho_warning"
                            ' As with the migration message, the two characters backslash-n stand
                            ' for a line break.
                            m_szOrthoWarning = szData(1).Trim().Replace("\n", System.Environment.NewLine)

                    End Select
                End If
            End If
            szLine = sr.ReadLine()
        End While
        sr.Close()
        sr = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Updated in place by SetConnectionInfo; it always describes the server m_Lanletra was built
    ''' for.
    ''' </summary>
    Private m_ConnectionInfo As New ConnectionInfo
    ''' <summary>
    ''' Nothing until the first SetConnectionInfo, and replaced by each later call.
    ''' </summary>
    Public m_Lanletra As Lanletra = Nothing
    ''' <summary>
    ''' The server client under its other name: always the current m_Lanletra.
    ''' </summary>
    Public ReadOnly Property m_Newtin() As Lanletra
        Get
            Return m_Lanletra
        End Get
    End Property
    ''' <summary>
    ''' Holds the main server only between SwitchToMigrationServer and SwitchToMainServer, and is
    ''' blank otherwise.
    ''' </summary>
    Private m_ConnectionInfoMainServer As New ConnectionInfo
    Public m_bOrthosEnabled As Boolean = False
    Public m_Ortho_Adjustments As New COrthoAdjustments
    Public m_szOrthoWarning As String = String.Empty
    Public m_szThisEXEName As String = ""
    Public m_szVersion As String = ""
    Public m_szVersionOnServer As String = ""
    Public m_szDisclaimer As String = String.Empty
    Public m_bPostExtraCountyIntersectionShapes As Boolean = False
    ''' <summary>
    ''' FIPS string mapped to PolyMap.MapPoly, filled by LoadCountyPolygonsFromString.
    ''' </summary>
    Public m_CountyPolygons As New Hashtable()
    Public m_DS_USER As System.Data.DataSet = Nothing
    Public m_szIngroup As String = String.Empty
    Public m_DS_MemberCodes As System.Data.DataSet = Nothing
    Public m_DS_Counties As System.Data.DataSet = Nothing
    Public m_HASH_ShapeCounts As New System.Collections.Hashtable(512)
    Public m_HASH_GridCounts As New System.Collections.Hashtable(512)
    ''' <summary>
    ''' Starts True, so grid counts report -1 until this is cleared.
    ''' </summary>
    Public m_bGridCountsDeferred As Boolean = True
    Public m_szLastError As String = ""
    ''' <summary>
    ''' Most recent server first, as written by INI_SaveDefaults.
    ''' </summary>
    Public m_DefaultServers As ArrayList = New ArrayList(10)
    Public m_DefaultAccount As String = ""
    Public m_bQuickMapGridding As Boolean = False
    Public m_bQuickMapGridlets As Boolean = False
    Public m_szServerName As String = ""
    Public m_szCenterName As String = ""
    Public m_szDefaultState As String = ""
    Public m_szDefaultST As String = ""
    Public m_szCenterCompany As String = ""
    Private m_szMigrationServer As String = String.Empty
    Private m_szMigrationNotifyMessage As String = String.Empty
    ''' <summary>
    ''' CMigrationCounty entries appended from INI migration_county lines. It is never cleared here,
    ''' so loading the INI again appends duplicates.
    ''' </summary>
    Private m_MigrationServer_Counties As New ArrayList
End Class
