' Dialog that runs a street search in the background and closes itself when the search ends. Load
' only enables Timer1. The first tick turns the timer off and starts a QuickMapSearchThread with
' m_Param, so the search starts from the message loop rather than inside Load. Status and stop
' events arrive on the worker thread, so each handler re-invokes itself on the UI thread before it
' updates labelStatus, or before it stores the success flag and closes.
Partial Public Class QuickMapSearchStreets

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_Param As StreetSearchParam = Nothing
#Region "frmQuickMap.m_QuickMapSearchThread"
    Public WithEvents m_QuickMapSearchThread As QuickMapSearchThread = Nothing

    Private Sub QuickMapSearchStreets_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        m_QuickMapSearchThread = New QuickMapSearchThread()
        m_QuickMapSearchThread.Start(m_Param)
    End Sub
    Private Sub OnSearch_Started() Handles m_QuickMapSearchThread.Started

    End Sub

    Private Sub OnSearch_StatusUpdate(ByVal szStatus As String) Handles m_QuickMapSearchThread.StatusUpdate
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapSearchThread.StatusUpdateEventHandler(AddressOf OnSearch_StatusUpdate), szStatus)
            Return
        End If
        labelStatus.Text = szStatus
    End Sub

    Private Sub OnSearch_Stopped(ByVal bSuccess As Boolean) Handles m_QuickMapSearchThread.Stopped
        If Me.InvokeRequired Then
            Me.Invoke(New QuickMapSearchThread.StoppedEventHandler(AddressOf OnSearch_Stopped), bSuccess)
            Return
        End If
         m_Param.m_bSuccess = bSuccess
		Me.Close()
    End Sub
#End Region
End Class
