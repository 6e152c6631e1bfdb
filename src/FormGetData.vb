' Runs a list of SQL commands on a background thread while a form shows progress, then closes that
' form with the outcome. The form's Load starts a FormGetDataThread and hands it a shared
' FormGetDataThreadParam. The worker fetches one DataSet per command through
' m_AppData.m_Newtin.GetSqlDs and raises events that the form moves onto its UI thread. Callers
' fill m_PARAM, including m_AppData, before the form loads and read results after it closes.
Imports System.Threading

Public Class FormGetDataThreadParam
    Public m_bSuccess As Boolean = False
    Public m_AppData As AppData = Nothing
    Public m_bAsBulk As Boolean = False
    Public m_SQLDS_COMMANDS As ArrayList = New ArrayList(8)
    ''' <summary>
    ''' Results line up with commands by index, with one entry per command; entries for null
    ''' commands or failed fetches are Nothing.
    ''' </summary>
    Public m_SQLDS_COMMANDS_RESULTS As ArrayList = New ArrayList(8)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Empties both lists so the object can be reused; m_bSuccess is not reset.
    ''' </summary>
    Public Sub ClearData()
        Me.m_SQLDS_COMMANDS.Clear()
        Me.m_SQLDS_COMMANDS_RESULTS.Clear()
    End Sub
End Class
Public Class FormGetDataThread
    Event StatusUpdate(ByVal szStatus As String)
    Event Stopped(ByVal bSuccess As Boolean)
    Event Started()
#Region " Private VARS"
    Private m_Thread As System.Threading.Thread
    Private m_PARAM As FormGetDataThreadParam = Nothing
#End Region
    Public Sub New()

    End Sub
    Public Sub Start(ByVal theParam As FormGetDataThreadParam)
        m_PARAM = theParam
        Dim tst As New ThreadStart(AddressOf Me.Run)
        m_Thread = New Thread(tst)
        m_Thread.Name = "FormGetDataThread"
        m_Thread.Start()
    End Sub
    Public Sub Run()
        RaiseEvent Started()
        Try
            m_PARAM.m_bSuccess = PerformFunction()
        Catch ex As Exception
            ' On an unexpected exception, the message, source and stack trace are kept for the
            ' caller, and Stopped is still raised below.
            m_PARAM.m_AppData.m_szLastError = ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace
            m_PARAM.m_bSuccess = False
        End Try
        RaiseEvent Stopped(Me.m_PARAM.m_bSuccess)
    End Sub
    Public Function PerformFunction() As Boolean
        Dim iCount As Int32 = m_PARAM.m_SQLDS_COMMANDS.Count
        Dim i As Int32 = 0
        Dim bSuccess As Boolean = True
        Dim ds As DataSet = Nothing
        For Each szSQLCommand As String In m_PARAM.m_SQLDS_COMMANDS
            i += 1
            RaiseEvent StatusUpdate(String.Format("Getting Data  ( {0} / {1} )", i, iCount))
            ' A null command adds Nothing to the results but does not count as a failure.
            If (szSQLCommand Is Nothing) Then
                ds = Nothing
            Else
                Dim szError As String
                Try
                    ds = m_PARAM.m_AppData.m_Newtin.GetSqlDs(szSQLCommand, m_PARAM.m_bAsBulk)
                Catch ex As Exception
                    ds = Nothing
                    szError = ex.Message
                End Try
                ' A DataSet with no tables is a failure too. The loop goes on after a failure, so
                ' m_szLastError holds only the last failure.
                If (ds Is Nothing OrElse ds.Tables.Count = 0) Then
                    m_PARAM.m_AppData.m_szLastError = String.Format("Error Getting Data: {0}", szError)
                    bSuccess = False
                    ds = Nothing
                End If
            End If
            m_PARAM.m_SQLDS_COMMANDS_RESULTS.Add(ds)
        Next
        Return bSuccess
    End Function
End Class
Public Class FormGetData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public WithEvents m_GetDataThread As FormGetDataThread = Nothing
    Public m_PARAM As FormGetDataThreadParam = Nothing
    Public m_szOperationText As String = "Retrieving Data"
    Public m_bSuccess As Boolean = False
    Public m_szLastError As String = ""
    Private Sub FormGetData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label_Operation.Text = Me.m_szOperationText
        m_GetDataThread = New FormGetDataThread
        m_GetDataThread.Start(Me.m_PARAM)
    End Sub
    Private Sub FormGetDataThread_OnStarted() Handles m_GetDataThread.Started

    End Sub

    Private Sub FormGetDataThread_OnStopped(ByVal bSuccess As Boolean) Handles m_GetDataThread.Stopped
        If Me.InvokeRequired Then
            ' Events are raised on the worker thread, so the handler re-runs itself on the UI
            ' thread before it sets m_bSuccess and closes the form.
            Me.Invoke(New FormGetDataThread.StoppedEventHandler(AddressOf FormGetDataThread_OnStopped), bSuccess)
            Return
        End If
        Me.m_bSuccess = bSuccess
        Me.Close()
    End Sub

    Private Sub FormGetDataThread_OnStatusUpdate(ByVal szStatus As String) Handles m_GetDataThread.StatusUpdate
        If Me.InvokeRequired Then
            Me.Invoke(New FormGetDataThread.StatusUpdateEventHandler(AddressOf FormGetDataThread_OnStatusUpdate), szStatus)
            Return
        End If
        ' Reached only on the UI thread, for the same reason as in the Stopped handler.
        Me.labelStatus.Text = szStatus
    End Sub
End Class
