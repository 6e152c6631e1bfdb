' A dialog that lists the PolygonSelection entries from m_PolygonSelections and lets the user pick
' one. Load adds one row per entry in collection order. On an OK close, Closing stores the picked
' row as a 1-based index into that collection. A double-click on a row accepts it.
Option Explicit On 

Public Class QuickMapJumpToPolySelect

    ''' <summary>
    ''' This is a 1-based Collection of PolygonSelection objects. It must be set before Load, which
    ''' reads its Count.
    ''' </summary>
    Public m_PolygonSelections As Collection = Nothing
    Public m_nSelectedIndex As Integer
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub QuickMapJumpToPolySelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If (Me.DialogResult = System.Windows.Forms.DialogResult.OK) Then
            If (Me.ListViewPoly.SelectedIndices.Count = 0) Then
                MsgBox("No Polygon Selected", MsgBoxStyle.Information)
                ' Cancelling the close keeps the dialog open until a row is selected or the user
                ' leaves without OK.
                e.Cancel = True
            Else
                ' This converts the zero-based row index to the Collection's 1-based index, so the
                ' first row (0) gives 1. It relies on the rows staying in collection order.
                m_nSelectedIndex = ListViewPoly.SelectedIndices(0) + 1
            End If
        End If
    End Sub

    Private Sub QuickMapJumpToPolySelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim item As ListViewItem
        Dim i As Integer
        Dim nNumItems As Integer = m_PolygonSelections.Count()
        Dim polyselection As PolygonSelection
        For i = 1 To nNumItems
            polyselection = CType(m_PolygonSelections(i), PolygonSelection)
            item = ListViewPoly.Items.Add(polyselection.m_nPolygonID.ToString)
            item.SubItems.Add(polyselection.m_Polygon.Name)
            item.SubItems.Add(polyselection.m_szRemark)
            ' The point count covers only the first part of the polygon, and the area is rounded
            ' to two decimals, so 3.14159 shows as 3.14.
            Dim szSize As String = String.Format("{0} Points, {1} Sq Miles", polyselection.m_Polygon.Parts.Part(0).Points.GetLength(0), Math.Round(polyselection.m_Polygon.AreaInMiles(), 2))
            item.SubItems.Add(szSize)
        Next
    End Sub


    Private Sub ListViewPoly_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewPoly.DoubleClick
        ' Setting OK before Close sends the close through the same selection check in Closing.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
