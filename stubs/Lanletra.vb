' Stand-in for the one-call center's back-end server and its client library, which cannot be had.
' It does the server's work in-process: the program's SQL on a SQLite file (Mono.Data.Sqlite), the
' server INI and pages, the map layer commands, polygon posting and county locks. Sign-in and the map
' renderer are plain stand-ins. Its settings, schema, seed data and pages are in the data folder
' beside the program (stubs/data).
Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports MemberPolyMaint.PolyMap

Public Class Lanletra
    Public web_host As String
    Public web_port As Integer
    Public account As String
    Public password As String

    ''' <summary>
    ''' The database file; Nothing takes the one the settings name. A test sets its own.
    ''' </summary>
    Public Shared m_szDatabaseFile As String = Nothing
    Private Shared ReadOnly m_Sync As New Object
    ''' <summary>
    ''' With the account, names this login in the locks.
    ''' </summary>
    Private Shared ReadOnly m_szSession As String = Guid.NewGuid().ToString("N")

    Public Sub New()
        Me.New(IniValue("lanletra.ini", "host"), CShort(Val(IniValue("lanletra.ini", "port"))), IniValue("lanletra.ini", "account"), IniValue("lanletra.ini", "password"))
    End Sub

    Public Sub New(ByVal szHost As String, ByVal nPort As Int16, ByVal szAccount As String, ByVal szPassword As String)
        web_host = szHost
        web_port = nPort
        account = szAccount
        password = szPassword
    End Sub

#Region "Sign-in"
    Public Function LiveUpdate() As String
        Return "WEB"
    End Function

    Public Function LoginFromWeb(ByVal szApplication As String) As String
        If String.IsNullOrEmpty(account) Then Return "Sign-in failed: no account is set in data/lanletra.ini."
        Return "OK"
    End Function

    ''' <summary>
    ''' True when the database opens.
    ''' </summary>
    Public Shared Function ParsleyEx(ByVal szHost As String, ByVal nPort As Integer, ByRef szError As String) As Boolean
        Try
            SyncLock m_Sync
                Open().Dispose()
            End SyncLock
            Return True
        Catch ex As Exception
            szError = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "SQL"
    ''' <summary>
    ''' Runs the program's SQL without its T-SQL table hints; Nothing on failure.
    ''' </summary>
    Public Function GetSqlDs(ByVal szSQL As String, ByVal bBulk As Boolean) As DataSet
        Try
            Dim ds As New DataSet
            ds.Tables.Add(Query(Regex.Replace(szSQL, "\s+WITH\s*\(\s*NOLOCK[^()]*(\([^()]*\))?\s*\)", "", RegexOptions.IgnoreCase)))
            Return ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The first value of the query's first row; -1 on failure.
    ''' </summary>
    Public Function SQL_SELECT_COUNT(ByVal szSQL As String) As Integer
        Dim ds As DataSet = GetSqlDs(szSQL, False)
        If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then Return -1
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    Private Shared Function Query(ByVal szSQL As String, ByVal ParamArray args() As Object) As DataTable
        SyncLock m_Sync
            Using c As SqliteConnection = Open(), da As New SqliteDataAdapter(Command(c, szSQL, args))
                Dim dt As New DataTable
                da.Fill(dt)
                Return dt
            End Using
        End SyncLock
    End Function

    Private Shared Function Execute(ByVal szSQL As String, ByVal ParamArray args() As Object) As Integer
        SyncLock m_Sync
            Using c As SqliteConnection = Open(), cmd As SqliteCommand = Command(c, szSQL, args)
                Return cmd.ExecuteNonQuery()
            End Using
        End SyncLock
    End Function

    Private Shared Function Command(ByVal c As SqliteConnection, ByVal szSQL As String, ByVal args() As Object) As SqliteCommand
        Dim cmd As New SqliteCommand(szSQL, c)
        For n As Integer = 0 To args.Length - 1
            cmd.Parameters.Add(New SqliteParameter("@" & n, args(n)))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Opens the database, made from schema.sql and seed.sql when the file is missing. The caller
    ''' holds m_Sync.
    ''' </summary>
    Private Shared Function Open() As SqliteConnection
        Dim szFile As String = m_szDatabaseFile
        If szFile Is Nothing Then szFile = DataPath(IniValue("lanletra.ini", "database"))
        Dim bCreate As Boolean = Not File.Exists(szFile)
        Dim c As New SqliteConnection("Data Source=" & szFile)
        c.Open()
        If bCreate Then
            Try
                Using t As SqliteTransaction = c.BeginTransaction(), cmd As New SqliteCommand(File.ReadAllText(DataPath("schema.sql")) & File.ReadAllText(DataPath("seed.sql")), c, t)
                    cmd.ExecuteNonQuery()
                    t.Commit()
                End Using
            Catch
                c.Dispose()
                File.Delete(szFile)
                Throw
            End Try
        End If
        Return c
    End Function

    Private Shared Function DataPath(ByVal szName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", szName)
    End Function

    ''' <summary>
    ''' A key's value in an INI file of the data folder; Nothing when the key is missing.
    ''' </summary>
    Private Shared Function IniValue(ByVal szFile As String, ByVal szKey As String) As String
        For Each szLine As String In File.ReadAllLines(DataPath(szFile))
            Dim n As Integer = szLine.IndexOf("="c)
            If n > 0 AndAlso Not szLine.TrimStart().StartsWith(";") AndAlso String.Compare(szLine.Substring(0, n).Trim(), szKey, True) = 0 Then Return szLine.Substring(n + 1).Trim()
        Next
        Return Nothing
    End Function
#End Region

#Region "Commands and pages"
    ''' <summary>
    ''' "/newtinweb/X" is the file X of data/pages; a missing page throws.
    ''' </summary>
    Public Function GetPage(ByVal szPage As String) As String
        Return File.ReadAllText(DataPath(Path.Combine("pages", Path.GetFileName(szPage))))
    End Function

    ''' <summary>
    ''' GetIni; (the server INI), GetIni;Key= ("Key=value"), the map verbs and sqlpostshape. An error
    ''' answers "ERR ...".
    ''' </summary>
    Public Function GetCommand(ByVal szCommand As String, ByVal bWait As Boolean) As String
        Try
            Dim f() As String = szCommand.Split(";"c)
            Select Case f(0).ToLower()
                Case "getini"
                    If f(1).Length = 0 Then Return File.ReadAllText(DataPath("server.ini"))
                    Return f(1).TrimEnd("="c) & "=" & IniValue("server.ini", f(1).TrimEnd("="c))
                Case "sqlpostshape"
                    Return PostShape(f)
                Case "qmbulk", "qmcmd"
                    Return MapCommand(f)
            End Select
            Return "ERR Unknown command " & f(0)
        Catch ex As Exception
            Return "ERR " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' verb;state;county;layer;fields; then for searchshapes, searchattribs: where;id. getshapes,
    ''' getattribs: where;top;bottom;left;right;id. intersectshapes: where;shape;buffer miles;id.
    ''' instrattribs: attribute;Like pattern;id;distinct. A hit's name is its fields' values joined by
    ''' ':', its feature id first when id is True; shapes answer "name,body", attribs the name.
    ''' </summary>
    Private Function MapCommand(ByVal f() As String) As String
        Dim szVerb As String = f(1).ToLower()
        Dim szWhere As String = f(6)
        Dim szOrder As String = " ORDER BY [id]"
        Dim poly As MapPoly = Nothing
        Dim szId As String
        Select Case szVerb
            Case "searchshapes", "searchattribs"
                szId = f(7)
            Case "getshapes", "getattribs"
                poly = New MapPoly(String.Format(CultureInfo.InvariantCulture, "box,{2} {1},{3} {1},{3} {0},{2} {0},{2} {1}", CDbl(f(7)), CDbl(f(8)), CDbl(f(9)), CDbl(f(10))))
                szId = f(11)
            Case "intersectshapes"
                poly = New MapPoly(f(7))
                If CDbl(f(8)) > 0 Then poly = poly.Buffer(CDbl(f(8)), True)
                szId = f(9)
            Case "instrattribs"
                szWhere = ""
                szId = f(8)
            Case Else
                Return "ERR Unknown command " & f(1)
        End Select
        Dim n As Integer = szWhere.ToLower().IndexOf("order by")
        If n >= 0 Then szOrder = " " & szWhere.Substring(n) : szWhere = szWhere.Substring(0, n)
        Dim szFields() As String = f(5).Split(":"c)
        Dim szSQL As String = "SELECT [id], [line], [shape], [" & String.Join("], [", szFields) & "]"
        If szVerb = "instrattribs" Then szSQL &= ", [" & f(6) & "]"
        szSQL &= " FROM [Layer_Shapes] WHERE [layer] = @0 AND [state] = @1 AND [county] = @2"
        If szWhere.Trim().Length > 0 Then szSQL &= " AND (" & szWhere & ")"

        Dim items As New ArrayList
        Dim szValues(szFields.Length - 1) As String
        For Each dr As DataRow In Query(szSQL & szOrder, f(4), f(2), f(3)).Rows
            If szVerb = "instrattribs" AndAlso Not UCase(Convert.ToString(dr(3 + szFields.Length))) Like UCase(f(7).Replace("''", "'")) Then Continue For
            If poly IsNot Nothing Then
                If CInt(dr("line")) = 1 Then
                    If Not New MapLine("," & CStr(dr("shape"))).Intersects(poly) Then Continue For
                ElseIf Not New MapPoly("," & CStr(dr("shape"))).Intersects(poly) Then
                    Continue For
                End If
            End If
            For i As Integer = 0 To szFields.Length - 1
                szValues(i) = Convert.ToString(dr(3 + i))
            Next
            Dim szItem As String = String.Join(":", szValues)
            If CBool(szId) Then szItem = CStr(dr("id")) & ":" & szItem
            If szVerb.EndsWith("shapes") Then szItem &= "," & CStr(dr("shape"))
            If Not (szVerb = "instrattribs" AndAlso CBool(f(9)) AndAlso items.Contains(szItem)) Then items.Add(szItem)
        Next
        If items.Count = 0 Then Return "OK"
        Return "OK;" & String.Join(";", CType(items.ToArray(GetType(String)), String()))
    End Function

    ''' <summary>
    ''' sqlpostshape;id;member;st;co;lat min;long min;lat max;long max;remark;name;birth;death;
    ''' lat,long,...;grids writes the polygon (a new id for a negative one) and answers "OK id".
    ''' </summary>
    Private Function PostShape(ByVal f() As String) As String
        Dim n As Integer = f.Length
        Dim nID As Long = CLng(f(1))
        Dim szVertices() As String = f(n - 2).Split(","c)
        Dim nPairs As Integer = szVertices.Length \ 2
        Dim nRows As Integer = (nPairs + 8) \ 9
        SyncLock m_Sync
            Using c As SqliteConnection = Open(), t As SqliteTransaction = c.BeginTransaction()
                If nID < 0 Then nID = CLng(Command(c, "SELECT IFNULL(MAX([polygon_id]), 0) + 1 FROM [Shapes]", New Object() {}).ExecuteScalar())
                Command(c, "DELETE FROM [Shape_Vertices] WHERE [polygon_id] = @0", New Object() {nID}).ExecuteNonQuery()
                Command(c, "INSERT OR REPLACE INTO [Shapes] VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8, @9, @10, @11, @12)", New Object() {nID, CDbl(f(5)), CDbl(f(6)), CDbl(f(7)), CDbl(f(8)), nRows, CInt(f(2)), f(3), f(4), f(n - 5), String.Join(";", f, 9, n - 14), DateTime.Parse(f(n - 4), CultureInfo.InvariantCulture), DateTime.Parse(f(n - 3), CultureInfo.InvariantCulture)}).ExecuteNonQuery()
                For nRow As Integer = 0 To nRows - 1
                    Dim args(19) As Object
                    args(0) = nID
                    args(1) = nRow + 1
                    For i As Integer = 0 To 17
                        If nRow * 18 + i < nPairs * 2 Then args(2 + i) = CDbl(szVertices(nRow * 18 + i)) Else args(2 + i) = DBNull.Value
                    Next
                    Command(c, "INSERT INTO [Shape_Vertices] VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8, @9, @10, @11, @12, @13, @14, @15, @16, @17, @18, @19)", args).ExecuteNonQuery()
                Next
                t.Commit()
            End Using
        End SyncLock
        Return "OK " & nID
    End Function
#End Region

#Region "Locks"
    Public Function Lock_Add(ByVal szKey As String, ByRef szMessage As String) As Boolean
        Return LockChange(szKey, szMessage, "INSERT OR REPLACE INTO [Locks] VALUES (@0, @1, @2)")
    End Function

    Public Function Lock_Refresh(ByVal szKey As String, ByRef szMessage As String) As Boolean
        Return LockChange(szKey, szMessage, "UPDATE [Locks] SET [stamp] = @2 WHERE [lock_key] = @0 AND [owner] = @1")
    End Function

    Public Function Lock_Delete(ByVal szKey As String, ByRef szMessage As String) As Boolean
        Return LockChange(szKey, szMessage, "DELETE FROM [Locks] WHERE [lock_key] = @0 AND [owner] = @1")
    End Function

    ''' <summary>
    ''' Refuses a key that another login holds; a lock not refreshed for 10 minutes lapses.
    ''' </summary>
    Private Function LockChange(ByVal szKey As String, ByRef szMessage As String, ByVal szSQL As String) As Boolean
        Try
            Dim szOwner As String = account.ToUpper() & " " & m_szSession
            SyncLock m_Sync
                Execute("DELETE FROM [Locks] WHERE [stamp] < @0", DateTime.UtcNow.AddMinutes(-10).Ticks)
                Dim dt As DataTable = Query("SELECT [owner] FROM [Locks] WHERE [lock_key] = @0", szKey)
                If dt.Rows.Count > 0 AndAlso CStr(dt.Rows(0)(0)) <> szOwner Then
                    szMessage = String.Format("{0} is locked by {1}.", szKey, CStr(dt.Rows(0)(0)).Split(" "c)(0))
                    Return False
                End If
                If Execute(szSQL, szKey, szOwner, DateTime.UtcNow.Ticks) = 0 AndAlso szSQL.StartsWith("UPDATE") Then
                    szMessage = szKey & " is not locked: the lock lapsed."
                    Return False
                End If
            End SyncLock
            szMessage = ""
            Return True
        Catch ex As Exception
            szMessage = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "Map renderer"
    ''' <summary>
    ''' Stand-in for the server's map renderer: sets the view into coords and a blank image of the
    ''' map's size. See View.
    ''' </summary>
    Public Function QuickMapZoom(ByVal szState As String, ByVal szCounty As String, ByVal dLat As Double, ByVal dLon As Double, ByVal szAltitude As String, ByRef map As PictureBox, ByRef coords As MapCoordinates) As String
        Try
            map.Image = View(szState, szCounty, dLat, dLon, szAltitude, map, coords)
            Return "OK"
        Catch ex As Exception
            Return "ERR " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Stand-in for the server's county images: the view into coords and a blank image.
    ''' </summary>
    Public Sub QuickMrSidZoom(ByVal szState As String, ByVal szCounty As String, ByVal dLat As Double, ByVal dLon As Double, ByVal szAltitude As String, ByVal map As PictureBox, ByRef coords As MapCoordinates, ByRef imgOrtho As Image)
        imgOrtho = View(szState, szCounty, dLat, dLon, szAltitude, map, coords)
    End Sub

    ''' <summary>
    ''' The view around lat, lon for the map's size: altitude in meters, the ground height shown being
    ''' altitude / 0.65; altitude -1 shows the whole county, centred on it when lat and lon are 0.
    ''' </summary>
    Private Function View(ByVal szState As String, ByVal szCounty As String, ByVal dLat As Double, ByVal dLon As Double, ByVal szAltitude As String, ByVal map As PictureBox, ByVal coords As MapCoordinates) As Image
        Dim nWidth As Integer = Math.Max(map.Width, 1)
        Dim nHeight As Integer = Math.Max(map.Height, 1)
        Dim dHeight As Double = Val(szAltitude) / 0.65 / 1609.344 / Geo.MILES_PER_DEGREE
        If dHeight <= 0 OrElse (dLat = 0 AndAlso dLon = 0) Then
            Dim dt As DataTable = Query("SELECT [shape] FROM [Layer_Shapes] WHERE [layer] = 'County' AND [state] = @0 AND [county] = @1", szState, szCounty)
            If dt.Rows.Count = 0 Then Throw New ArgumentException("No map of " & szCounty & ", " & szState)
            Dim rc As MapRect = New MapPoly("," & CStr(dt.Rows(0)(0))).Extent(Nothing)
            If dLat = 0 AndAlso dLon = 0 Then dLat = (rc.Top + rc.Bottom) / 2 : dLon = (rc.Left + rc.Right) / 2
            If dHeight <= 0 Then dHeight = 1.05 * Math.Max(rc.Height, rc.Width * Math.Cos(dLat * Math.PI / 180) * nHeight / nWidth)
        End If
        coords.YtoLat = dHeight / nHeight
        coords.XtoLon = coords.YtoLat / Math.Cos(dLat * Math.PI / 180)
        coords.Top = dLat + dHeight / 2
        coords.Bottom = dLat - dHeight / 2
        coords.Left = dLon - coords.XtoLon * nWidth / 2
        coords.Right = dLon + coords.XtoLon * nWidth / 2
        Dim bmp As New Bitmap(nWidth, nHeight)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
        End Using
        Return bmp
    End Function
#End Region
End Class
