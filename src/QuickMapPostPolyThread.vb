' Posts a member's modified polygon selections to the server on a background thread and reports
' progress through events. Start stores the parameters and launches Run. Run calls PerformPost,
' then writes the outcome into the shared FormLoadDataParams before raising Stopped. PerformPost
' checks that the member code still exists, counts what will be sent, raises PolygonsToPost and
' passes each item to PostItem. PostItem builds a semicolon-delimited command, sends it with
' retries and updates the polygon when the post succeeds. Every event is raised on the worker
' thread.
Imports System.Threading
Imports System.Text
Public Class QuickMapPostPolyThread

    Public Event StatusUpdate(ByVal szStatus As String)
    Public Event PostingError(ByVal szPolyName As String, ByVal szReason As String)
    Public Event Started()
    Public Event PolygonsToPost(ByVal nCount As Integer)
    Public Event Posted(ByVal szPolyName As String)
    Public Event Stopped(ByVal bSuccess As Boolean)
    Dim m_Thread As Thread
    Dim m_szLastError As String
    Dim m_Data As FormLoadDataParams = Nothing

    Public Function GetLastError() As String
        Return m_szLastError
    End Function

    ''' <summary>
    ''' Another thread sets this to stop posting. PostItem checks it before each attempt, after
    ''' which PerformPost returns False. Start clears it.
    ''' </summary>
    Public m_bAbort As Boolean = False
    Public Sub Start(ByVal theParam As FormLoadDataParams)
        m_Data = theParam
        m_bAbort = False
        Dim thrstart As New ThreadStart(AddressOf Run)
        m_Thread = New Thread(thrstart)
        m_Thread.Name = "QuickMapPostPolyThread"
        m_Thread.Start()
    End Sub
    Public Sub Run()
        Dim bSuccess As Boolean = False
        RaiseEvent Started()
        Try
            bSuccess = PerformPost()
        Catch e As Exception
            m_szLastError = e.Message
            bSuccess = False
        End Try

        ' The results are stored before Stopped is raised so handlers can read them. m_szError can
        ' hold a message even on success, because a single failed polygon leaves bSuccess True.
        m_Data.m_bSuccess = bSuccess
        m_Data.m_szError = m_szLastError

        If bSuccess = True Then
            RaiseEvent StatusUpdate("Posting Completed")
        Else
            RaiseEvent StatusUpdate("Posting Aborted")
        End If
        RaiseEvent Stopped(bSuccess)
    End Sub

    Function PerformPost() As Boolean


        ' Get a count of the polygons to post ...
        '
        Dim dictPoly As DictionaryEntry
        Dim nCount As Integer = 0
        Dim nPolygonsPosted As Integer = 0
        ' Single quotes in the member code are doubled inside the SQL literal. A count of zero
        ' ends the post before any polygon is sent or PolygonsToPost is raised.
        Dim nReturnValue As Integer = m_Data.m_AppData.m_Newtin.SQL_SELECT_COUNT(String.Format("SELECT COUNT(*) FROM [Members] WHERE [code]='{0}'", Replace(m_Data.m_szMemberCode, "'", "''")))
        If nReturnValue = 0 Then
            m_szLastError = String.Format("Error: Member Code '{0}' No Longer Exists!", m_Data.m_szMemberCode)
            Return False
        End If

        ' This pass only counts. Each modified polygon adds one, and new selections can add extra
        ' county intersections when the application setting asks for them, so the total covers
        ' both posting loops.
        Dim listExtraCountyIntersections As New ArrayList()
        Dim PS As PolygonSelection
        For Each dictPoly In m_Data.m_MemberPoly
            PS = CType(dictPoly.Value, PolygonSelection)
            If PS.m_bModified = True Then
                nCount += 1
                If m_Data.m_AppData.m_bPostExtraCountyIntersectionShapes = True Then
                    If (PS.m_bNewSelection = True) Then
                        ' New polygon .. see if this guy is different in counties ...
                        '
                        ' Add extra county intersections to the list ...
                        m_Data.m_AppData.GetExtraCountyIntersections(m_Data.m_szST & m_Data.m_szCO, PS, listExtraCountyIntersections)
                    End If
                End If
            End If
        Next
        nCount += listExtraCountyIntersections.Count

        RaiseEvent PolygonsToPost(nCount)


        For Each dictPoly In m_Data.m_MemberPoly
            PS = CType(dictPoly.Value, PolygonSelection)
            If PS.m_bModified = True Then
				PostItem(m_Data.m_szST, m_Data.m_szCO, PS, nPolygonsPosted)
            End If
        Next

        ' Any extra counties?

        Dim itemEx As CExtraCountyIntersection
        For Each itemEx In listExtraCountyIntersections
            ' The FIPS text is split into its first two characters as the state code and the next
            ' three as the county code.
            PostItem(itemEx.m_szFIPS.Substring(0, 2), itemEx.m_szFIPS.Substring(2, 3), itemEx.m_objPS, nPolygonsPosted)
        Next

        ' Individual failures are reported through PostingError and do not change this result; an
        ' abort does.
        Return Not m_bAbort
    End Function

    Private Function PostItem(ByVal szST As String, ByVal szCO As String, ByRef objPS As PolygonSelection, ByRef nPolygonsPosted As Integer) As Boolean
        Dim obj As Object
        Dim nPolygonID As Long
        Dim str As String
        Dim bError As Boolean
        Dim nRetry As Integer
        Dim sb As New StringBuilder(4096)
        ' A successful post clears this flag, so an unmodified selection, including one already
        ' posted in this run, is skipped.
        If objPS.m_bModified = True Then

            ' Post just this polygon ...

            ' Store to database ...
            '
            ' Do retries ...
            '
            nRetry = 0
            ' Attempts run with nRetry from 0 through 5; each failure raises it, and the loop ends
            ' at 6, so there are six attempts at most.
            Do
                If m_bAbort = True Then
                    Return False
                End If
                ' Bounding box ...
                objPS.ComputeBoundingBox()

                Dim szStatus As String
                If nRetry = 0 Then
                    ' Numbering counts only successful posts, so when a polygon fails, the next
                    ' one reuses its number.
                    szStatus = String.Format("Posting Polygon {0}", nPolygonsPosted + 1)
                Else
                    szStatus = String.Format("Posting Polygon {0} [Retry {1}]", nPolygonsPosted + 1, nRetry)
                End If
                RaiseEvent StatusUpdate(szStatus)
                ' Both dates are sent as year-month-day hour:minute:second, with milliseconds
                ' always written as .000.
                Dim szBirth As String = String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}.000", objPS.m_dtBirth.Year, objPS.m_dtBirth.Month, objPS.m_dtBirth.Day, objPS.m_dtBirth.Hour, objPS.m_dtBirth.Minute, objPS.m_dtBirth.Second)
                Dim szDeath As String = String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}.000", objPS.m_dtDeath.Year, objPS.m_dtDeath.Month, objPS.m_dtDeath.Day, objPS.m_dtDeath.Hour, objPS.m_dtDeath.Minute, objPS.m_dtDeath.Second)


                ' The builder is cleared on every attempt so that a retry does not append to the
                ' previous command.
                sb.Length = 0
                sb.Append("sqlpostshape;")
                sb.Append(String.Format("{0};{1};{2};{3};", objPS.m_nPolygonID, m_Data.m_nMemberID, szST, szCO))
                sb.Append(String.Format("{0};{1};{2};{3};", objPS.m_nLatMin, objPS.m_nLongMin, objPS.m_nLatMax, objPS.m_nLongMax))
                sb.Append(String.Format("{0};{1};{2};{3};", objPS.m_szRemark, objPS.m_Polygon.Name, szBirth, szDeath))
                objPS.GetVertexData(sb)
                sb.Append(";")
                objPS.GetGridData(sb)

                bError = False
                ' The placeholder tells a call that threw apart from one that returned Nothing. An
                ' exception message replaces it; otherwise the error becomes Timeout [NR].
                m_szLastError = "(Unknown)"
                Try
                    str = m_Data.m_AppData.m_Newtin.GetCommand(sb.ToString(), True)
                Catch ex As Exception
                    bError = True
                    m_szLastError = ex.Message
                End Try
                If str Is Nothing Then
                    bError = True
                    If m_szLastError = "(Unknown)" Then
                        m_szLastError = "Timeout [NR]"
                    End If
                Else
                    If str.StartsWith("OK ") = False Then
                        bError = True
                        m_szLastError = str
                    Else
                        ' A reply of OK 123 gives the new polygon ID 123, taken from the text
                        ' after the three-character prefix.
                        nPolygonID = CLng(str.Substring(3))
                    End If
                End If
                If bError = True Then
                    nRetry += 1
                Else
                    Exit Do
                End If
            Loop While nRetry <= 5
            If bError = True Then
                RaiseEvent PostingError(objPS.m_Polygon.Name, m_szLastError)
            Else
                ' The old ID is kept in m_nPolygonID_BeforePost and the returned ID replaces it.
                ' Clearing both flags stops this selection from being posted again.
                objPS.m_nPolygonID_BeforePost = objPS.m_nPolygonID
                objPS.m_nPolygonID = nPolygonID
                objPS.m_bModified = False
                objPS.m_bNewSelection = False
                RaiseEvent Posted(objPS.m_Polygon.Name)
                nPolygonsPosted += 1
            End If
        End If
    End Function

End Class
