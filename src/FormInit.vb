Public Class FormInit
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' Data For The State:
    Public m_AppData As AppData = Nothing
    Public m_bSuccess As Boolean = False
    ''' <summary>
    ''' Passed on to the worker; False skips its server connect step.
    ''' </summary>
    Public m_bDoParsley As Boolean = True
    Public m_szLastError As String = ""
    ' The Background Thread:
    Public WithEvents m_InitThread As FormInitThread = Nothing

    Private Sub FormInit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Start The Code Flow With A Timer:
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Timer1 has a 500 ms interval, so init starts after the splash is on screen; disabling it
    ''' first makes the cycle start only once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Start The Init Cycle:
        Timer1.Enabled = False

        Dim InitParam As New MbrGridMain_INIT_PARAMS
        InitParam.m_AppData = m_AppData
        InitParam.m_bDoParsley = m_bDoParsley
        m_InitThread = New FormInitThread
        m_InitThread.Start(InitParam)

    End Sub

    Private Sub FormInitThread_OnStarted() Handles m_InitThread.Started

    End Sub

    ''' <summary>
    ''' Stores the worker's result before closing, so the caller can read m_bSuccess after the form
    ''' is gone.
    ''' </summary>
    Private Sub FormInitThread_OnStopped(ByVal bSuccess As Boolean) Handles m_InitThread.Stopped

        ' Close This Form:
        m_bSuccess = bSuccess
        Me.Close()

    End Sub

    Private Sub FormInitThread_OnStatusUpdate(ByVal szStatus As String) Handles m_InitThread.StatusUpdate

        ' Update The Status Display:
        Me.labelStatus.Text = szStatus

    End Sub

End Class
