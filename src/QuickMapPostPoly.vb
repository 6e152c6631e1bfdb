''' <summary>
''' Shows the progress of a polygon posting run that a QuickMapPostPolyThread worker carries out on
''' another thread. On load the buttons are disabled and Timer1 is enabled. The first tick creates
''' the worker and starts it with m_Data, and later ticks refresh the elapsed and remaining time
''' while m_bRunning is set. The worker's events drive everything else: PolygonsToPost sets the
''' total and resets the counters, Posted and PostingError each advance the shared processed count
''' and the progress bar, and Started and Stopped set m_bRunning and the buttons. Each handler
''' re-invokes itself on the UI thread when called from another thread, so form fields and controls
''' are only changed there.
''' </summary>
Public Class QuickMapPostPoly
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These parameters are passed unchanged to the worker's Start on the first timer tick, so the
    ''' caller must set them before the timer fires.
    ''' </summary>
    Public m_Data As FormLoadDataParams = Nothing
    Dim m_bRunning As Boolean
    Dim m_bThreadCreated As Boolean
    Dim m_nPolygonsToPost As Integer = 0
    Dim m_nPolygonsProcessed As Integer = 0
    Dim m_nPolygonsPosted_OK As Integer = 0
    Dim m_nPolygonsPosted_ERR As Integer = 0
    ''' <summary>
    ''' Reset to the real start time when the worker raises Started. The timer reads this only while
    ''' m_bRunning is true, and both are set together in that handler.
    ''' </summary>
    Dim m_StartTime As Date = Now
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to this worker once Timer1_Tick
    ''' assigns it.
    ''' </summary>
    Private WithEvents m_QuickMapPostPolyThread As QuickMapPostPolyThread = Nothing

    Private Sub QuickMapPostPoly_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' List View Errors Columns
        ListViewErrors.Columns.Add("Polygon", 132, HorizontalAlignment.Left)
        ListViewErrors.Columns.Add("Error Information", 192, HorizontalAlignment.Left)
        m_bRunning = False
        btnOK.Enabled = False
        btnCancel.Enabled = False
        ' The worker is started by the timer's first tick, so no posting begins until the form has
        ' loaded.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim dSecsToGo As Double
        ' m_bThreadCreated makes sure the worker is created and started exactly once, on the first
        ' tick.
        If Not m_bThreadCreated Then
            m_QuickMapPostPolyThread = New QuickMapPostPolyThread
            m_QuickMapPostPolyThread.Start(m_Data)
            m_bThreadCreated = True
        Else
            If m_bRunning Then
                Dim ts As TimeSpan = Date.Now.Subtract(m_StartTime)
                labelTimeRunning.Text = String.Format("{0:D2}:{1:D2}:{2:D2}", ts.Hours, ts.Minutes, ts.Seconds)

                ' No estimate is shown during the first five seconds or before any polygon is
                ' processed, which also keeps the division below from using a zero count.
                If (ts.TotalSeconds < 5) OrElse (m_nPolygonsProcessed < 1) OrElse (m_nPolygonsToPost < 1) Then
                    labelTimeToGo.Text = "--:--:--"
                Else
                    ' Remaining time scales elapsed time by total/processed and then subtracts
                    ' elapsed: 60 s elapsed with 25 of 100 done gives 60*100/25 - 60 = 180 s,
                    ' shown as 00:03:00.
                    dSecsToGo = ts.TotalSeconds * m_nPolygonsToPost / m_nPolygonsProcessed
                    dSecsToGo -= ts.TotalSeconds
                    ' This guard keeps CInt below from overflowing when the estimate is very
                    ' large.
                    If dSecsToGo > Integer.MaxValue Then
                        labelTimeToGo.Text = "-- Error --"
                    Else
                        Dim nSecsToGo As Integer, nHours As Integer, nMinutes As Integer, nSecs As Integer
                        nSecsToGo = CInt(dSecsToGo)
                        If nSecsToGo = 1 Then
                            nSecsToGo = 0
                        End If
                        ' Splits the seconds into fields; for example, 3725 gives 1 hour, 2
                        ' minutes and 5 seconds.
                        nHours = nSecsToGo \ 3600
                        nMinutes = (nSecsToGo - (nHours * 3600)) \ 60
                        nSecs = nSecsToGo Mod 60
                        labelTimeToGo.Text = String.Format("{0:D2}:{1:D2}:{2:D2}", nHours, nMinutes, nSecs)
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub HANDLER_OnPolygonsToPost(ByVal nCount As Integer) Handles m_QuickMapPostPolyThread.PolygonsToPost
        ' Worker events may arrive on the worker thread, so Invoke re-runs this handler
        ' synchronously on the UI thread before any control or counter is touched.
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostPolyThread.PolygonsToPostEventHandler(AddressOf HANDLER_OnPolygonsToPost), nCount)
            Return
        End If
        ' A new total resets every counter, so the estimate and the bar start from zero.
        m_nPolygonsToPost = nCount
        m_nPolygonsProcessed = 0
        m_nPolygonsPosted_OK = 0
        m_nPolygonsPosted_ERR = 0
        ProgressBar.Minimum = 0
        ProgressBar.Maximum = nCount
        ProgressBar.Value = 0
        labelPolygonsTotal.Text = nCount.ToString
    End Sub

    Public Sub HANDLER_OnPosted(ByVal szPolyName As String) Handles m_QuickMapPostPolyThread.Posted
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostPolyThread.PostedEventHandler(AddressOf HANDLER_OnPosted), szPolyName)
            Return
        End If
        m_nPolygonsPosted_OK += 1
        m_nPolygonsProcessed += 1
        ' If more results arrive than the announced total, this keeps the bar's Value from going
        ' past Maximum, which would throw.
        If m_nPolygonsProcessed <= ProgressBar.Maximum Then
            ProgressBar.Value = m_nPolygonsProcessed
        End If
        labelPolygonsPosted.Text = m_nPolygonsPosted_OK.ToString
    End Sub

    Public Sub HANDLER_OnPostingError(ByVal szPolyName As String, ByVal szReason As String) Handles m_QuickMapPostPolyThread.PostingError
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostPolyThread.PostingErrorEventHandler(AddressOf HANDLER_OnPostingError), szPolyName, szReason)
            Return
        End If
        m_nPolygonsPosted_ERR += 1
        m_nPolygonsProcessed += 1
        If m_nPolygonsProcessed <= ProgressBar.Maximum Then
            ProgressBar.Value = m_nPolygonsProcessed
        End If
        labelPolygonsPostErrors.Text = m_nPolygonsPosted_ERR.ToString
        ' Each failure adds a row, with the polygon name in the first column and the reason in the
        ' second.
        Dim lvItem As ListViewItem = ListViewErrors.Items.Add(szPolyName)
        lvItem.SubItems.Add(szReason)
    End Sub

    Public Sub HANDLER_OnStatusUpdate(ByVal szStatus As String) Handles m_QuickMapPostPolyThread.StatusUpdate
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostPolyThread.StatusUpdateEventHandler(AddressOf HANDLER_OnStatusUpdate), szStatus)
            Return
        End If
        labelStatus.Text = szStatus
    End Sub

    Public Sub HANDLER_OnStarted() Handles m_QuickMapPostPolyThread.Started
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostPolyThread.StartedEventHandler(AddressOf HANDLER_OnStarted))
            Return
        End If
        m_bRunning = True
        btnCancel.Enabled = True
        ' Elapsed time is measured from this moment, not from when the form was created.
        m_StartTime = Date.Now
    End Sub

    Public Sub HANDLER_OnStopped(ByVal bSuccess As Boolean) Handles m_QuickMapPostPolyThread.Stopped
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostPolyThread.StoppedEventHandler(AddressOf HANDLER_OnStopped), bSuccess)
            Return
        End If
        btnCancel.Enabled = False
        btnOK.Enabled = True
        m_bRunning = False
        labelTimeToGo.Text = "00:00:00"
        ' A false bSuccess is reported as aborted whatever the counts; a completed run turns red
        ' if any posting error occurred.
        If bSuccess Then
            If m_nPolygonsPosted_ERR = 0 Then
                labelHeader.Text = "POSTING COMPLETE"
                labelHeader.BackColor = Color.Green
                labelHeader.ForeColor = Color.Yellow
            Else
                labelHeader.Text = "POSTING DONE (WITH ERRORS)"
                labelHeader.BackColor = Color.Red
                labelHeader.ForeColor = Color.Yellow
            End If
        Else
            labelHeader.Text = "POSTING ABORTED"
            labelHeader.BackColor = Color.Red
            labelHeader.ForeColor = Color.Yellow
        End If
    End Sub

    Private Sub QuickMapPostPoly_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_bRunning Then
            ' Closing is refused while the worker runs; the Cancel button is the way to stop it
            ' first.
            MsgBox(String.Format("Posting In Progress!{0}{0}Click Cancel to Stop", vbCrLf), MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If m_bRunning AndAlso (MsgBox("Abort Posting Process?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            ' Only sets the worker's abort flag. m_bRunning stays true, and the final header and
            ' buttons are set when the worker raises Stopped.
            m_QuickMapPostPolyThread.m_bAbort = True
            btnCancel.Enabled = False
            labelHeader.Text = "ABORTING"
            labelHeader.BackColor = Color.Red
            labelHeader.ForeColor = Color.Yellow
        End If
    End Sub

End Class
