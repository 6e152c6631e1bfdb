''' <summary>
''' Posts a member's modified grid selections to the server on a background thread and reports
''' progress through events. Start stores the shared FormLoadDataParams and launches Run on a new
''' thread. Run calls PerformPost, writes the outcome and last error back into those params, then
''' raises Stopped. PerformPost first counts the modified selections, then sends one
''' GS_PostGridSelection call per selection, retrying each call. Every event is raised on the worker
''' thread, not on the thread that called Start.
''' </summary>
Public Class QuickMapPostGridsThread

Public Event StatusUpdate(ByVal szStatus As String)
Public Event Started()
Public Event GridsToPost(ByVal nCount As Integer)
Public Event Stopped(ByVal bSuccess As Boolean)
Public Event Posted(ByVal szPolyName As String)
Public Event PostingError(ByVal szPolyName As String, ByVal szReason As String)

Private m_Thread As System.Threading.Thread
Private m_szLastError As String

Private m_Data As FormLoadDataParams = Nothing
''' <summary>
''' Public so another thread can request an abort. It is read only at the start of each attempt, so
''' a query already running finishes first.
''' </summary>
Public m_bAbort As Boolean = False

Public Function GetLastError() As String
    Return m_szLastError
End Function 'Get Last Error

Public Sub Start(ByVal theParam As FormLoadDataParams)
    'Initialize
    m_Data = theParam
    ' Cleared before the thread starts so that an earlier abort does not end the new run at once.
    m_bAbort = False

    'Start the thread
    Dim oStart As New Threading.ThreadStart(AddressOf Run)
    m_Thread = New Threading.Thread(oStart)
    m_Thread.Name = "QuickMapPostGridsThread"
    m_Thread.Start()
End Sub 'Start

Public Sub Run()
    Dim bSuccess As Boolean = False

    'Notify the parent thread we started
    RaiseEvent Started()

    Try
        bSuccess = PerformPost()
    Catch thisException As Exception
        ' Any exception escaping PerformPost becomes a failed result with its message kept, so
        ' Stopped is still raised.
        m_szLastError = thisException.Message
        bSuccess = False
    End Try

    'Save the results
    m_Data.m_bSuccess = bSuccess
    m_Data.m_szError = m_szLastError

    If bSuccess Then
        RaiseEvent StatusUpdate("Posting Completed")
    Else
        ' This message is shown both after an abort and after an exception.
        RaiseEvent StatusUpdate("Posting Aborted")
    End If

    'Notify the parent thread we stopped
    RaiseEvent Stopped(bSuccess)
End Sub 'Run

'Doubles single quotes so a value can be placed inside a quoted SQL literal
Private Function SqlEscape(ByVal szValue As String) As String
    ' Nothing becomes an empty string, so the literal is sent as '' rather than failing; for
    ' example O'Brien becomes O''Brien.
    If szValue Is Nothing Then
        Return String.Empty
    End If
    Return szValue.Replace("'", "''")
End Function 'SqlEscape

Public Function PerformPost() As Boolean
    Dim bFailure As Boolean
    Dim oEntry As Collections.DictionaryEntry
    Dim oRecord As System.Data.DataRow
    Dim tempDs As System.Data.DataSet

    'First determine the number of grid selections to post
    Dim nCount As Integer = 0
    ' A separate counting pass lets the listener learn the total through GridsToPost before any
    ' posting begins.
    For Each oEntry In m_Data.m_MemberGrids
        Dim oGridSelection As GridSelection = oEntry.Value

        If oGridSelection.m_bModified Then
            nCount += 1
        End If
    Next oEntry

    RaiseEvent GridsToPost(nCount)

    'Post each modified grid selection
    For Each oEntry In m_Data.m_MemberGrids
        Dim oGridSelection As GridSelection = oEntry.Value

        'Did this one change?
        If oGridSelection.m_bModified Then
            'Yes, post it
            Dim nTry As Integer = 0
            ' nTry runs from 0 to 5, giving up to six attempts: the first one plus five retries.
            While nTry <= 5
                'Check for abort
                If m_bAbort Then
                    ' Selections not yet posted keep m_bModified set, and Run reports the run as
                    ' aborted.
                    Return False
                End If

                'No, post it
                Dim szStatus As String
                If nTry = 0 Then
                    szStatus = String.Format("Posting '{0}'", oGridSelection.m_szName)
                Else
                    szStatus = String.Format("Posting '{0}' [Retry {1}]", oGridSelection.m_szName, nTry)
                End If
                RaiseEvent StatusUpdate(szStatus)

                ' Each part is zero-padded with milliseconds fixed at .000; for example month 3
                ' and hour 9 are written as 03 and 09.
                Dim szBirth As String = String.Format( _
                            "{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}.000", _
                            oGridSelection.m_dtBirth.Year, _
                            oGridSelection.m_dtBirth.Month, _
                            oGridSelection.m_dtBirth.Day, _
                            oGridSelection.m_dtBirth.Hour, _
                            oGridSelection.m_dtBirth.Minute, _
                            oGridSelection.m_dtBirth.Second)

                Dim szDeath As String = String.Format( _
                            "{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}.000", _
                            oGridSelection.m_dtDeath.Year, _
                            oGridSelection.m_dtDeath.Month, _
                            oGridSelection.m_dtDeath.Day, _
                            oGridSelection.m_dtDeath.Hour, _
                            oGridSelection.m_dtDeath.Minute, _
                            oGridSelection.m_dtDeath.Second)

                Dim szQuery As String
                ' With polygon remarks enabled, a sixth argument is passed, and empty remarks are
                ' sent as SQL NULL rather than as an empty literal.
                If Not m_Data.m_bPolygonRemarks Then
                    szQuery = String.Format( _
                                "GS_PostGridSelection '{0}',{1},'{2}','{3}','{4}'", _
                                SqlEscape(m_Data.m_AppData.ServerUsername), _
                                m_Data.m_nMemberID, _
                                SqlEscape(oGridSelection.m_szName), _
                                szBirth, szDeath)
                Else
                    If oGridSelection.m_szRemarks.Length > 0 Then
                        szQuery = String.Format( _
                                    "GS_PostGridSelection '{0}',{1},'{2}','{3}','{4}','{5}'", _
                                    SqlEscape(m_Data.m_AppData.ServerUsername), _
                                    m_Data.m_nMemberID, _
                                    SqlEscape(oGridSelection.m_szName), _
                                    szBirth, szDeath, SqlEscape(oGridSelection.m_szRemarks))
                    Else
                        szQuery = String.Format( _
                                    "GS_PostGridSelection '{0}',{1},'{2}','{3}','{4}',NULL", _
                                    SqlEscape(m_Data.m_AppData.ServerUsername), _
                                    m_Data.m_nMemberID, _
                                    SqlEscape(oGridSelection.m_szName), _
                                    szBirth, szDeath)
                    End If
                End If

                bFailure = False
                ' Reset on each attempt so that the reported error always comes from the latest
                ' attempt.
                m_szLastError = "(Unknown)"

                Dim oException As Exception
                Try
                    tempDs = m_Data.m_AppData.m_Lanletra.GetSqlDs(szQuery, False)
                Catch oException
                    bFailure = True
                    m_szLastError = oException.Message
                End Try

                If Not bFailure Then
                    ' A missing dataset, a dataset with no tables, or a first table with no rows
                    ' is each treated as a timeout and retried. The DS, TC and RC tags show which
                    ' case occurred.
                    If tempDs Is Nothing Then
                        'Timeout - set error
                        bFailure = True
                        m_szLastError = "Timeout [DS]"
                    ElseIf tempDs.Tables.Count() = 0 Then
                        'Timeout - set error
                        bFailure = True
                        m_szLastError = "Timeout [TC]"
                    ElseIf tempDs.Tables(0).Rows.Count = 0 Then
                        'Timeout - set error
                        bFailure = True
                        m_szLastError = "Timeout [RC]"
                    End If 'Poll timeout
                End If 'Polled ok?

                If Not bFailure Then
                    Exit While 'exit retry loop
                End If

                nTry += 1
            End While 'Retry loop

            ' After the last failed attempt, the error from that attempt is reported. The
            ' selection stays modified, and posting moves on to the next selection.
            If bFailure Then
                RaiseEvent PostingError(oGridSelection.m_szName, m_szLastError)
            Else
                oRecord = tempDs.Tables(0).Rows(0)

                ' In the first result row, column 1 equal to 1 means the server accepted the post,
                ' and column 2 otherwise holds the server's reason. Clearing m_bModified means a
                ' later run skips this selection.
                If CInt(oRecord.Item(1)) = 1 Then
                    oGridSelection.m_bModified = False
                    oGridSelection.m_bNewSelection = False

                    RaiseEvent Posted(oGridSelection.m_szName)
                Else
                    RaiseEvent PostingError(oGridSelection.m_szName, CStr(oRecord.Item(2)))
                End If 'Posting succeeded
            End If 'Posting error?
        End If 'This one modified
    Next oEntry

    ' Returns True even when some selections raised PostingError, because failures of single items
    ' are reported only through events.
    Return True
End Function 'Post the data
End Class 'QuickMapPostGridsThread
