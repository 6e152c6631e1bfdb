' Loads one member's map data on a background thread and stores the results in a shared parameter
' object. Start saves that object and launches a named thread running Run. Run raises Started,
' calls PerformLoadData, copies the result and the last error text into the parameter object, then
' raises Stopped. PerformLoadData works in a fixed order: it checks the member code, fetches the
' county outline, places and grids through text commands, reads the member's grid selections and
' polygons through SQL, copies every polygon into a second table, and loads quad shapes for one
' center name. When Run is started by Start, every event handler runs on the worker thread, not on
' the caller's thread.
Imports System.Threading


''' <summary>
''' Each instance keeps one error string and one parameter object, and both are reused if Start is
''' called again.
''' </summary>
Public Class FormLoadDataThread
    Public Delegate Sub StartedEventHandler()
    ''' <summary>
    ''' Raised first in Run, before any data is requested.
    ''' </summary>
    Public Event Started As StartedEventHandler

    Public Delegate Sub StoppedEventHandler(ByVal bSuccess As Boolean)
    ''' <summary>
    ''' Raised last in Run, after m_bSuccess and m_szError have been written, so a handler can read
    ''' them from the parameter object.
    ''' </summary>
    Public Event Stopped As StoppedEventHandler

    Public Delegate Sub StatusUpdateEventHandler(ByVal szStatus As String)
    ''' <summary>
    ''' Carries a short text naming the stage about to run, raised once per stage.
    ''' </summary>
    Public Event StatusUpdate As StatusUpdateEventHandler

    Private m_Thread As Thread
    ''' <summary>
    ''' Set by the validation and SQL checks and by any exception caught in Run. Start and Run do
    ''' not reset it, so a successful run copies into m_szError whatever text an earlier run on this
    ''' instance left, or Nothing.
    ''' </summary>
    Private m_szLastError As String
    ''' <summary>
    ''' Supplies the inputs (member code and ID, state, county, st, co, AppData) and receives every
    ''' loaded table. The worker fills it in place, so the caller should read the outputs only after
    ''' Stopped.
    ''' </summary>
    Private m_Param As FormLoadDataParams = Nothing


    Public Function GetLastError() As String
        Return m_szLastError
    End Function

    ''' <summary>
    ''' The parameter object is stored before the thread starts, so Run never sees a different one.
    ''' The call returns at once, and each call replaces m_Thread with a new thread.
    ''' </summary>
    Public Sub Start(ByVal theParam As FormLoadDataParams)
        m_Param = theParam

        Dim tcStarter As New ThreadStart(AddressOf Me.Run)
        m_Thread = New Thread(tcStarter)
        m_Thread.Name = "FormLoadDataThread"
        m_Thread.Start()
    End Sub

    ''' <summary>
    ''' Public, so a direct call runs the whole load on the calling thread. Only PerformLoadData is
    ''' inside the Try, so an exception thrown by a Started handler leaves Run before Stopped is
    ''' raised.
    ''' </summary>
    Public Sub Run()
        Dim bResult As Boolean = False

        RaiseEvent Started()

        Try

            bResult = PerformLoadData()

        Catch ex As Exception
            m_szLastError = ex.Message
            bResult = False
        End Try
        ' Requires m_Param to have been set by Start; with Nothing these writes throw outside the
        ' Try.
        m_Param.m_bSuccess = bResult
        m_Param.m_szError = m_szLastError

        RaiseEvent Stopped(bResult)
    End Sub

    ''' <summary>
    ''' Returns False on a failed stage. The member-code and SQL failures set m_szLastError, but a
    ''' Cancel at the county or grid prompt returns False without setting it. Exceptions are not
    ''' caught here but in Run.
    ''' </summary>
    Public Function PerformLoadData() As Boolean
        Dim nCount As Integer

        Dim timespanCheck As New TimeSpan(1, 0, 0)
        Dim PreviousPolySelected As PolygonSelection = Nothing
        Dim CurrPoly As PolygonSelection = Nothing
        Dim gridQuery As DataSet = Nothing
        Dim polyQuery As DataSet = Nothing
        ' 255 means no gridlet limit; a row with this value skips the digit filter below.
        Dim nGridlets As Integer = 255
        Dim nMemberCodeCount As Integer
        Dim szSQL As String

        RaiseEvent StatusUpdate("Validating Member Code")
        ' Single quotes in the code are doubled before being put into the SQL text, so ab'c
        ' becomes ab''c. Exactly one matching row is required: both zero and duplicate rows fail.
        nMemberCodeCount = m_Param.m_AppData.m_Lanletra.SQL_SELECT_COUNT( _
        String.Format("SELECT COUNT(*) FROM [Members] WHERE [code]='{0}'", Replace(m_Param.m_szMemberCode, "'", "''")))
        If (nMemberCodeCount <> 1) Then
            m_szLastError = String.Format("Error: Member Code '{0}' No Longer Exists", m_Param.m_szMemberCode)
            ' The application-modal box blocks the worker until the user answers, and then the
            ' load ends with False.
            MsgBox(m_szLastError, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Member Polygon Maintenance")
            Return False
        End If

        RaiseEvent StatusUpdate("Getting County Parameters")
        Dim szResult As String
        Dim aryResultsA() As String

        ' Each reply is split on semicolons: field 0 is the status and each later field is one
        ' shape. Retry sends the same command again, and Cancel ends the load. After an OK reply,
        ' field 1 is taken as the county shape, so a bare OK with no field 1 throws here and Run
        ' reports False.
        Do
            szResult = m_Param.m_AppData.m_Lanletra.GetCommand(String.Format("QMbulk;searchshapes;{0};{1};County;County;;False", m_Param.m_szState, m_Param.m_szCounty), True)

            aryResultsA = szResult.Split(";")
            If aryResultsA(0) <> "OK" Then
                If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If
        Loop Until aryResultsA(0) = "OK"

        ' Drawn in blue with a pen 2 wide.
        m_Param.m_CountyPolygon = New PolyMap.MapPoly(aryResultsA(1))
        m_Param.m_CountyPolygon.Pen = New System.Drawing.Pen(Drawing.Color.Blue, 2)

        'Get County Places
        Dim aryResultsA_places() As String
        Dim CountyPlaces As PolyMap.MapPoly

        RaiseEvent StatusUpdate("Getting County Places")
        ' Places are optional: a non-OK reply or any exception leaves an empty table instead of
        ' stopping the load.
        Try

            szResult = m_Param.m_AppData.m_Lanletra.GetCommand(String.Format("QMbulk;searchshapes;{0};{1};Places;name;;False", m_Param.m_szState, m_Param.m_szCounty), True)

            aryResultsA_places = szResult.Split(";")
            If aryResultsA_places(0) <> "OK" Then
                m_Param.m_Places = New Hashtable(1)

            Else
                ' Key and value are both the place name. A repeated name is skipped, so the table
                ' holds one entry per distinct name.
                m_Param.m_Places = New Hashtable(aryResultsA_places.Length + 1)

                ' Starts at 1 to skip the status field.
                For nCount = 1 To aryResultsA_places.Length - 1
                    CountyPlaces = New PolyMap.MapPoly(aryResultsA_places(nCount))

                    If (Not m_Param.m_Places.ContainsKey(CountyPlaces.Name)) Then
                        m_Param.m_Places.Add(CountyPlaces.Name, CountyPlaces.Name)
                    End If
                Next nCount
            End If
        Catch ex As Exception
            m_Param.m_Places = New Hashtable(1)
        End Try

        'Get County Grids
        Dim aryResultsA_grids() As String
        Dim CountyGrid As PolyMap.MapPoly

        RaiseEvent StatusUpdate("Getting County Grids")
        ' Same retry prompt as the county step, for the grid layer.
        Do
            szResult = m_Param.m_AppData.m_Lanletra.GetCommand(String.Format("QMbulk;searchshapes;{0};{1};Grids;name;;False", m_Param.m_szState, m_Param.m_szCounty), True)

            aryResultsA_grids = szResult.Split(";")
            If aryResultsA_grids(0) <> "OK" Then
                If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                    ' Cancel stops the load with False, as at the county step.
                    Return False
                End If
            End If
        Loop Until aryResultsA_grids(0) = "OK"

        ' Grids are keyed by name. The second shape with a name is stored under the name plus "+",
        ' and it is also put in the duplicates table under the plain name. With three shapes named
        ' A12, the first goes to A12 and the second to A12+. The third again finds A12 and tries
        ' A12+, and that Add throws; the empty Catch drops the shape.
        m_Param.m_CountyGrids = New Hashtable(aryResultsA_grids.Length + 1)
        m_Param.m_CountyGridsDuplicates = New Hashtable()

        For nCount = 1 To aryResultsA_grids.Length - 1
            CountyGrid = New PolyMap.MapPoly(aryResultsA_grids(nCount))
            ' Drawn in red with a pen 3 wide.
            CountyGrid.Pen = New System.Drawing.Pen(Drawing.Color.Red, 3)

            Try
                If (m_Param.m_CountyGrids.ContainsKey(CountyGrid.Name)) Then
                    m_Param.m_CountyGrids.Add(CountyGrid.Name & "+", CountyGrid)
                    m_Param.m_CountyGridsDuplicates.Add(CountyGrid.Name, CountyGrid)
                Else
                    m_Param.m_CountyGrids.Add(CountyGrid.Name, CountyGrid)
                End If
            Catch ex As Exception

            End Try
        Next nCount

        RaiseEvent StatusUpdate(String.Format("Getting {0} Grids", m_Param.m_szMemberCode))
        ' Both assignments set True, so GET_SQL_MEMBER_GRIDS receives True and the remark branch
        ' below is the one taken.
        m_Param.m_bPolygonRemarks = True

        If (m_Param.m_szState = "CO") Then
            m_Param.m_bPolygonRemarks = True
        End If

        ' Limits the member grids to the current st and co, with quotes doubled. For state CO the
        ' filter is emptied, so no st/co condition is passed.
        Dim szFilter As String = String.Format("AND P.[st] = '{0}' AND P.[co] = '{1}'", Replace(m_Param.m_szST, "'", "''"), Replace(m_Param.m_szCO, "'", "''"))

        If (m_Param.m_szState = "CO") Then
            szFilter = ""
        End If

        szSQL = m_Param.m_AppData.GET_SQL_MEMBER_GRIDS(m_Param.m_bPolygonRemarks, m_Param.m_nMemberID, szFilter)
        gridQuery = m_Param.m_AppData.m_Lanletra.GetSqlDs(szSQL, True)
        ' The two messages tell a missing dataset ([1]) from one with no tables ([2]). No message
        ' box is shown on this path.
        If (gridQuery Is Nothing) Then
            m_szLastError = "Error Loading Member Grid Selections [1]"
            Return False
        End If

        If (gridQuery.Tables.Count = 0) Then
            m_szLastError = "Error Loading Member Grid Selections [2]"
            Return False
        End If

        m_Param.m_MemberGrids = New Hashtable(gridQuery.Tables(0).Rows.Count + 1)

        Dim dTime As DateTime = DateTime.Now
        Dim CheckTimeout As DateTime = dTime.Subtract(timespanCheck)

        If Not m_Param.m_AppData.Gridlets Then nGridlets = 255

        Dim dataRow As DataRow
        Dim gridSelected As GridSelection = Nothing
        Dim szGridName As String
        Dim dtBirthDate As DateTime
        Dim dtDeathDate As DateTime
        Dim szGridRemark As String
        Dim bDisplayGrid As Boolean


        For Each dataRow In gridQuery.Tables(0).Rows
            szGridName = CType(dataRow.Item("name"), String)
            ' With gridlets on, each row carries its own value. Otherwise every row gets 255 and
            ' passes unfiltered.
            If m_Param.m_AppData.Gridlets Then
                nGridlets = CType(dataRow.Item("gridlet"), Integer)
            Else
                nGridlets = 255
            End If

            ' A value below 255 is read as two decimal digits, and the row is kept only if both
            ' digits are 4 or less. For 34, 34 Mod 10 = 4 and 34 \ 10 = 3, so it is kept. 35 fails
            ' on its units digit and 52 fails on its tens digit.
            If (nGridlets < 255) Then
                bDisplayGrid = (((nGridlets Mod 10) <= 4) And ((nGridlets \ 10) <= 4))
                If Not bDisplayGrid Then Continue For
            End If

            ' Only grids whose name is a key in the county grid table are kept; the Hashtable
            ' indexer gives Nothing for a missing key.
            If (Not IsNothing(m_Param.m_CountyGrids(szGridName))) Then
                ' A DBNull birth or death date cannot be cast to DateTime; it throws, and Run
                ' reports False.
                dtBirthDate = CType(dataRow.Item("birth"), DateTime)
                dtDeathDate = CType(dataRow.Item("death"), DateTime)

                If (m_Param.m_bPolygonRemarks) Then
                    ' A null remark is stored as an empty string.
                    If (Not (IsDBNull(dataRow.Item("remark")))) Then
                        szGridRemark = CType(dataRow.Item("remark"), String)
                    Else
                        szGridRemark = ""
                    End If

                    gridSelected = New GridSelection(szGridName, nGridlets, False, dtBirthDate, dtDeathDate, szGridRemark)
                    ' Hashtable.Add throws ArgumentException if two rows produce the same HashKey,
                    ' and that ends the load through Run's Catch.
                    m_Param.m_MemberGrids.Add(gridSelected.HashKey, gridSelected)
                    gridSelected = New GridSelection(szGridName, nGridlets, False, dtBirthDate, dtDeathDate, szGridRemark)
                Else
                    gridSelected = New GridSelection(szGridName, nGridlets, False, dtBirthDate, dtDeathDate, Nothing)
                    m_Param.m_MemberGrids.Add(gridSelected.HashKey, gridSelected)
                    gridSelected = New GridSelection(szGridName, nGridlets, False, dtBirthDate, dtDeathDate, Nothing)
                End If
            End If
        Next

        dataRow = Nothing
        ' The dataset is disposed once every row has been read.
        gridQuery.Dispose()
        gridQuery = Nothing

        RaiseEvent StatusUpdate(String.Format("Getting {0} Polygons", m_Param.m_szMemberCode))

        ' Left-joins each of the member's shapes in this st/co to its vertex rows, ordered by
        ' polygon then sequence. This puts a polygon's rows next to each other with its vertices
        ' in order. A shape with no vertex rows still returns one row, with null vertex columns.
        szSQL = _
        String.Format("SELECT SH.[polygon_id], SH.[lat_min], SH.[long_min], SH.[lat_max], SH.[long_max], " & _
                        "SH.[sequence_count], SH.[member_id], SH.[st], SH.[co], SH.[name], SH.[remark], " & _
                            "SH.[birth], SH.[death], " & _
                        "V.[sequence], " & _
                        "V.lat1, V.long1, V.lat2, V.long2, V.lat3, V.long3, V.lat4, V.long4, V.lat5, V.long5, " & _
                        "V.lat6, V.long6, V.lat7, V.long7, V.lat8, V.long8, V.lat9, V.long9 " & _
                        "FROM [Shapes] SH WITH (NOLOCK INDEX(member_id)) LEFT OUTER JOIN [Shape_Vertices] V WITH (NOLOCK INDEX(polygon_id)) " & _
                            "ON SH.[polygon_id] = V.[polygon_id] " & _
                        "WHERE SH.[member_id] = {0} AND SH.[st] = '{1}' AND SH.[co] = '{2}' " & _
                        "ORDER BY SH.[polygon_id], V.[sequence]", _
                            m_Param.m_nMemberID, Replace(m_Param.m_szST, "'", "''"), Replace(m_Param.m_szCO, "'", "''"))

        polyQuery = m_Param.m_AppData.m_Lanletra.GetSqlDs(szSQL, True)
        If (polyQuery Is Nothing) Then
            m_szLastError = "Error Loading Member Polygon Selections [1]"
            Return False
        End If

        If (polyQuery.Tables.Count = 0) Then
            m_szLastError = "Error Loading Member Polygon Selections [2]"
            Return False
        End If

        ' Both tables are sized from the joined row count, which is at least the number of
        ' distinct polygons.
        m_Param.m_MemberPoly = New Hashtable(polyQuery.Tables(0).Rows.Count + 1)
        m_Param.m_MemberPolyUnmodified = New Hashtable(polyQuery.Tables(0).Rows.Count + 1)

        Dim nID As Long
        Dim dLat As Double
        Dim dLong As Double
        Dim bFirstPolygon As Boolean

        PreviousPolySelected = Nothing

        ' Rows are grouped by polygon_id, which works because of the ORDER BY. For ids 7, 7, 8:
        ' row 1 starts polygon 7, row 2 adds vertices to it, and row 3 stores 7 and starts 8.
        For Each dataRow In polyQuery.Tables(0).Rows
            nID = CType(dataRow.Item("polygon_id"), Long)

            bFirstPolygon = True

            If (Not (IsNothing(PreviousPolySelected))) Then
                If (PreviousPolySelected.m_nPolygonID = nID) Then
                    bFirstPolygon = False
                End If
            End If

            If (bFirstPolygon) Then
                ' On a new id, the finished selection is added under its polygon ID before the new
                ' one starts.
                If (Not (IsNothing(PreviousPolySelected))) Then
                    'Finish assignments on previous member polygon selection
                    m_Param.m_MemberPoly.Add(PreviousPolySelected.m_nPolygonID, PreviousPolySelected)
                    PreviousPolySelected = Nothing
                End If
            End If

            If (bFirstPolygon) Then
                'Start new member polygon selection with vertices
                PreviousPolySelected = New PolygonSelection()
                PreviousPolySelected.m_nPolygonID = nID

                ' Bounds, remark, dates and name are read only from the first row of each polygon;
                ' later rows add only vertices.
                PreviousPolySelected.m_nLatMin = CType(dataRow.Item("lat_min"), Double)
                PreviousPolySelected.m_nLongMin = CType(dataRow.Item("long_min"), Double)
                PreviousPolySelected.m_nLatMax = CType(dataRow.Item("lat_max"), Double)
                PreviousPolySelected.m_nLongMax = CType(dataRow.Item("long_max"), Double)
                PreviousPolySelected.m_szRemark = CType(dataRow.Item("remark"), String).Trim
                PreviousPolySelected.m_dtBirth = CType(dataRow.Item("birth"), DateTime)
                PreviousPolySelected.m_dtDeath = CType(dataRow.Item("death"), DateTime)

                ' Each polygon gets one part, and every vertex from all of its rows is appended to
                ' part 0. All polygons share the same Pens.Red object.
                PreviousPolySelected.m_Polygon = New PolyMap.MapPoly()
                PreviousPolySelected.m_Polygon.Name = CType(dataRow.Item("name"), String).Trim
                PreviousPolySelected.m_Polygon.Pen = System.Drawing.Pens.Red
                PreviousPolySelected.m_Polygon.Parts = New PolyMap.MapParts()
                PreviousPolySelected.m_Polygon.Parts.Add(New PolyMap.MapPoints())
            End If

            ' The loop runs once, and Exit For serves as a break. Reading stops at the first pair
            ' of the row's nine that is null or out of range, and any later pairs in that row are
            ' skipped. A pair is accepted only if latitude is at least 1 and longitude is at most
            ' -1, so 39.5, -104.9 is added but a longitude of 0 stops the row.
            For nCount = 1 To 1
                'Add vertices to polygon, remember to handle DBNull values
                If (IsDBNull(dataRow.Item("lat1")) Or IsDBNull(dataRow.Item("long1"))) Then Exit For
                dLat = CType(dataRow.Item("lat1"), Double)
                dLong = CType(dataRow.Item("long1"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                ' MapPoint takes longitude first, then latitude, with an empty label.
                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat2")) Or IsDBNull(dataRow.Item("long2"))) Then Exit For
                dLat = CType(dataRow.Item("lat2"), Double)
                dLong = CType(dataRow.Item("long2"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat3")) Or IsDBNull(dataRow.Item("long3"))) Then Exit For
                dLat = CType(dataRow.Item("lat3"), Double)
                dLong = CType(dataRow.Item("long3"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat4")) Or IsDBNull(dataRow.Item("long4"))) Then Exit For
                dLat = CType(dataRow.Item("lat4"), Double)
                dLong = CType(dataRow.Item("long4"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat5")) Or IsDBNull(dataRow.Item("long5"))) Then Exit For
                dLat = CType(dataRow.Item("lat5"), Double)
                dLong = CType(dataRow.Item("long5"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat6")) Or IsDBNull(dataRow.Item("long6"))) Then Exit For
                dLat = CType(dataRow.Item("lat6"), Double)
                dLong = CType(dataRow.Item("long6"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat7")) Or IsDBNull(dataRow.Item("long7"))) Then Exit For
                dLat = CType(dataRow.Item("lat7"), Double)
                dLong = CType(dataRow.Item("long7"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat8")) Or IsDBNull(dataRow.Item("long8"))) Then Exit For
                dLat = CType(dataRow.Item("lat8"), Double)
                dLong = CType(dataRow.Item("long8"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

                If (IsDBNull(dataRow.Item("lat9")) Or IsDBNull(dataRow.Item("long9"))) Then Exit For
                dLat = CType(dataRow.Item("lat9"), Double)
                dLong = CType(dataRow.Item("long9"), Double)
                If (dLat < 1 Or dLong > -1) Then Exit For

                PreviousPolySelected.m_Polygon.Parts.Part(0).Add(New PolyMap.MapPoint(dLong, dLat, ""))

            Next nCount
        Next

        ' A polygon is stored only when the next id appears, so the last one is added here. An
        ' empty result adds nothing.
        If (Not (IsNothing(PreviousPolySelected))) Then
            'Finish assignments on previous member polygon selection
            m_Param.m_MemberPoly.Add(PreviousPolySelected.m_nPolygonID, PreviousPolySelected)
            PreviousPolySelected = Nothing
        End If

        dataRow = Nothing
        polyQuery.Dispose()
        polyQuery = Nothing


        'Create the MemberPolyUnmodified collection
        Dim PolyEnumerator As IDictionaryEnumerator = m_Param.m_MemberPoly.GetEnumerator()
        Dim DictionaryEntryPoly As DictionaryEntry

        ' Each stored polygon is passed to the PolygonSelection copy constructor, and the new
        ' object is kept under the same ID. This gives both tables the same keys.
        While PolyEnumerator.MoveNext()
            DictionaryEntryPoly = CType(PolyEnumerator.Current, DictionaryEntry)
            PreviousPolySelected = CType(DictionaryEntryPoly.Value, PolygonSelection)

            Try
                CurrPoly = New PolygonSelection(PreviousPolySelected)
            Catch e As Exception
                ' The exception is rethrown, so Run's Catch records its message and the load
                ' returns False.
                Throw e
            End Try

            m_Param.m_MemberPolyUnmodified.Add(CurrPoly.m_nPolygonID, CurrPoly)
        End While


        'Here we conditionally get lorvemex quads and the data we need
        If (m_Param.m_AppData.m_szCenterName = "LORVEMEX") Then
            Dim aryResultsA_quads() As String
            Dim LorvemexQuad As CLorvemexQuad

            RaiseEvent StatusUpdate("Loading Quads Layer")

            Do
                ' The layer name joins st and co. For example, st "ab" and co "001" give
                ' "lorvemexab001quad".
                Dim szCommand As String = "QMbulk;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";lorvemex" & m_Param.m_szST & m_Param.m_szCO & "quad;NUMBER:NAME:QUAD;;False"
                szResult = m_Param.m_AppData.m_Lanletra.GetCommand(szCommand, True)
                aryResultsA_quads = szResult.Split(";")
                If aryResultsA_quads(0) <> "OK" Then
                    If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                        ' Unlike the earlier prompts, Cancel here returns True. The load counts as
                        ' successful, and this run leaves m_LORVEMEX_Quads unassigned.
                        Return True
                    End If
                End If
            Loop Until aryResultsA_quads(0) = "OK"

            LorvemexQuad = Nothing

            m_Param.m_LORVEMEX_Quads = New ArrayList()

            ' Each field after the status becomes one quad. An exception from the CLorvemexQuad
            ' constructor is outside the Try and reaches Run, while an exception from Add is
            ' swallowed.
            For nCount = 1 To aryResultsA_quads.Length - 1
                LorvemexQuad = New CLorvemexQuad(aryResultsA_quads(nCount))

                Try
                    m_Param.m_LORVEMEX_Quads.Add(LorvemexQuad)
                Catch e As Exception

                End Try
            Next nCount
        End If

        Return True
    End Function

End Class
