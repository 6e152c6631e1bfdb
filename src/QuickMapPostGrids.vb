''' <summary>
''' A progress window that runs a background grid-posting worker and reports on it. On load it
''' starts the timer. The first tick creates the worker and starts it with m_Data, and later ticks
''' show the elapsed time and an estimate of the time left. The worker's events are re-invoked onto
''' the UI thread, where they reset or update the counters, progress bar, error list and header.
''' m_bRunning is set by the Started event and cleared by Stopped, and it gates the time display,
''' the Cancel button and closing the form.
''' </summary>
Public Class QuickMapPostGrids
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed unchanged to the worker's Start on the first timer tick, so it must be assigned
    ''' before that tick fires.
    ''' </summary>
    Public m_Data As FormLoadDataParams = Nothing
    Private m_bRunning As Boolean
    ''' <summary>
    ''' Set on the first tick so that later ticks never create or start a second worker.
    ''' </summary>
    Private m_bThreadCreated As Boolean
    Private m_nGridsToPost As Integer = 0
    Private m_nGridsProcessed As Integer = 0
    Private m_nGridsPosted_OK As Integer = 0
    Private m_nGridsPosted_ERR As Integer = 0
    ''' <summary>
    ''' Reset in HANDLER_OnStarted, so elapsed time counts from when the worker reports it has
    ''' started, not from form construction.
    ''' </summary>
    Private m_StartTime As Date = Now
    Private WithEvents m_QuickMapPostGridsThread As QuickMapPostGridsThread = Nothing

    Private Sub QuickMapPostGrids_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListViewErrors.Columns.Add("Grid", 132, HorizontalAlignment.Left)
        ListViewErrors.Columns.Add("Error Information", 192, HorizontalAlignment.Left)
        m_bRunning = False
        ' Cancel stays disabled until the worker raises Started, and OK stays disabled until it
        ' raises Stopped.
        btnOK.Enabled = False
        btnCancel.Enabled = False
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Start Thread
        If (m_bThreadCreated = False) Then
            m_QuickMapPostGridsThread = New QuickMapPostGridsThread
            m_QuickMapPostGridsThread.Start(m_Data)
            m_bThreadCreated = True
            ' The tick that starts the worker shows no times; timing begins only once m_bRunning
            ' is set.
            Exit Sub
        End If

        If (m_bRunning = True) Then
            Dim elapsedTime As TimeSpan = Date.Now.Subtract(m_StartTime)
            Me.labelTimeRunning.Text = String.Format("{0:D2}:{1:D2}:{2:D2}", elapsedTime.Hours, elapsedTime.Minutes, elapsedTime.Seconds)

            ' No estimate is shown for the first 5 seconds, before any grid is processed, or
            ' before the total is known; this also keeps the division below from dividing by zero.
            If (elapsedTime.TotalSeconds < 5) OrElse (m_nGridsProcessed < 1) OrElse (m_nGridsToPost < 1) Then
                Me.labelTimeToGo.Text = "--:--:--"
                Exit Sub
            End If

            Dim nTotalSecsToGo As Double
            ' Projects the total duration from the average time per grid and then subtracts the
            ' time already spent. For example, 20 s for 10 of 50 grids gives 20*50/10 = 100 s in
            ' total, so 80 s remain, shown as 00:01:20.
            nTotalSecsToGo = elapsedTime.TotalSeconds * CDbl(m_nGridsToPost) / CDbl(m_nGridsProcessed)
            nTotalSecsToGo = nTotalSecsToGo - elapsedTime.TotalSeconds

            ' Keeps CInt below from overflowing when few grids are done after a long run.
            If (nTotalSecsToGo > Integer.MaxValue) Then
                Me.labelTimeToGo.Text = "-- Error --"
                Exit Sub
            End If

            Dim nSecsToGo As Integer
            nSecsToGo = CInt(nTotalSecsToGo)
            If (nSecsToGo = 1) Then
                nSecsToGo = 0
            End If

            ' Splits the seconds into fields, e.g. 3725 gives 1 hour, 2 minutes and 5 seconds.
            Dim nSecsHours As Integer = nSecsToGo \ 3600
            Dim nSecsMinutes As Integer = (nSecsToGo - nSecsHours * 3600) \ 60
            Dim nSecs As Integer = (nSecsToGo Mod 60)
            Me.labelTimeToGo.Text = String.Format("{0:D2}:{1:D2}:{2:D2}", nSecsHours, nSecsMinutes, nSecs)
        End If
    End Sub

    Public Sub HANDLER_OnGridsToPost(ByVal nCount As Integer) Handles m_QuickMapPostGridsThread.GridsToPost
        ' When raised from the worker thread, the handler re-runs itself on the UI thread with the
        ' same arguments; Invoke waits until the UI thread has handled it.
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostGridsThread.GridsToPostEventHandler(AddressOf HANDLER_OnGridsToPost), nCount)
            Return
        End If
        ' A new count restarts all counters and the progress bar from zero.
        m_nGridsToPost = nCount
        m_nGridsProcessed = 0
        m_nGridsPosted_OK = 0
        m_nGridsPosted_ERR = 0
        Me.ProgressBar.Minimum = 0
        Me.ProgressBar.Maximum = nCount
        Me.ProgressBar.Value = 0
        Me.labelGridsTotal.Text = nCount.ToString
    End Sub

    Public Sub HANDLER_OnPosted(ByVal szPolyName As String) Handles m_QuickMapPostGridsThread.Posted
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostGridsThread.PostedEventHandler(AddressOf HANDLER_OnPosted), szPolyName)
            Return
        End If
        m_nGridsPosted_OK = m_nGridsPosted_OK + 1
        m_nGridsProcessed = m_nGridsProcessed + 1
        ' Stops Value from exceeding Maximum, which would throw, if more results arrive than were
        ' announced.
        If (m_nGridsProcessed <= Me.ProgressBar.Maximum) Then
            Me.ProgressBar.Value = m_nGridsProcessed
        End If
        Me.labelGridsPosted.Text = m_nGridsPosted_OK.ToString
    End Sub

    Public Sub HANDLER_OnPostingError(ByVal szPolyName As String, ByVal szReason As String) Handles m_QuickMapPostGridsThread.PostingError
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostGridsThread.PostingErrorEventHandler(AddressOf HANDLER_OnPostingError), szPolyName, szReason)
            Return
        End If
        m_nGridsPosted_ERR = m_nGridsPosted_ERR + 1
        m_nGridsProcessed = m_nGridsProcessed + 1
        If (m_nGridsProcessed <= Me.ProgressBar.Maximum) Then
            Me.ProgressBar.Value = m_nGridsProcessed
        End If
        Me.labelGridsPostErrors.Text = m_nGridsPosted_ERR.ToString
        ' Each failure adds a row with the grid name in the first column and the reason in the
        ' second.
        Dim listViewItem As ListViewItem = ListViewErrors.Items.Add(szPolyName)
        listViewItem.SubItems.Add(szReason)
    End Sub

    Public Sub HANDLER_OnStatusUpdate(ByVal szStatus As String) Handles m_QuickMapPostGridsThread.StatusUpdate
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostGridsThread.StatusUpdateEventHandler(AddressOf HANDLER_OnStatusUpdate), szStatus)
            Return
        End If
        Me.labelStatus.Text = szStatus
    End Sub

    Public Sub HANDLER_OnStarted() Handles m_QuickMapPostGridsThread.Started
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostGridsThread.StartedEventHandler(AddressOf HANDLER_OnStarted))
            Return
        End If
        m_bRunning = True
        btnCancel.Enabled = True
        m_StartTime = Date.Now
    End Sub

    Public Sub HANDLER_OnStopped(ByVal bSuccess As Boolean) Handles m_QuickMapPostGridsThread.Stopped
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapPostGridsThread.StoppedEventHandler(AddressOf HANDLER_OnStopped), bSuccess)
            Return
        End If
        btnCancel.Enabled = False
        btnOK.Enabled = True
        m_bRunning = False
        Me.labelTimeToGo.Text = "00:00:00"
        ' A successful run with no errors shows green; a successful run with errors shows red; a
        ' run that was not successful is reported as aborted.
        If (bSuccess = True) Then
            If (m_nGridsPosted_ERR = 0) Then
                Me.labelHeader.Text = "POSTING COMPLETE"
                Me.labelHeader.BackColor = Color.Green
                Me.labelHeader.ForeColor = Color.Yellow
            Else
                Me.labelHeader.Text = "COMPLETE WITH ERRORS"
                Me.labelHeader.BackColor = Color.Red
                Me.labelHeader.ForeColor = Color.Yellow
            End If
        Else
            Me.labelHeader.Text = "POSTING ABORTED"
            Me.labelHeader.BackColor = Color.Red
            Me.labelHeader.ForeColor = Color.Yellow
        End If
    End Sub

    Private Sub QuickMapPostGrids_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The form cannot close while the worker is running; the user must cancel and wait for
        ' Stopped.
        If (m_bRunning = True) Then
            MsgBox(String.Format("Posting In Progress!{0}{0}Click Cancel to Stop", vbCrLf), MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        If (m_bRunning = False) Then
            Exit Sub
        End If

        If (MsgBox("Abort Posting Process?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes) Then
            Exit Sub
        End If

        ' This only sets the worker's abort flag. The form stays in the running state until the
        ' worker raises Stopped, which enables OK.
        m_QuickMapPostGridsThread.m_bAbort = True
        btnCancel.Enabled = False
        Me.labelHeader.Text = "ABORTING"
        Me.labelHeader.BackColor = Color.Red
        Me.labelHeader.ForeColor = Color.Yellow
    End Sub
End Class
