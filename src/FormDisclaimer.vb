Public Class FormDisclaimer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_szDisclaimer As String = String.Empty
    Public m_DialogResult As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Private Sub FormDisclaimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtDisclaimer.Text = Me.m_szDisclaimer
        ' Clears the selection and puts the caret at the start, so the text does not open
        ' highlighted.
        Me.txtDisclaimer.Select(0, 0)
    End Sub

End Class
