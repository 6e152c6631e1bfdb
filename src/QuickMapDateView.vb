Option Explicit On 

Public Class QuickMapDateView

    ''' <summary>
    ''' The date the map shows selections as of: set by the caller, read back after OK.
    ''' </summary>
    Public m_DateView As DateTime = Now()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub QuickMapDateView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DateTimePickerView.Value = m_DateView
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_DateView = DateTimePickerView.Value
    End Sub
End Class
