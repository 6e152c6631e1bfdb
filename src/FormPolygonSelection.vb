' Shows the polygons passed in through m_Polygons as list rows of ID, effective and expiry times,
' name and remark, sorted by ListViewPolygonItemTagSorter. On closing with OK, the selected row's
' entry becomes m_PolygonSelection. m_Polygons must be set before the form loads.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

Public Class FormPolygonSelection

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Public m_Polygons As ArrayList = Nothing
	Public m_PolygonSelection As PolygonSelection = Nothing

	Private Sub FormPolygonSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim h As New System.Windows.Forms.ColumnHeader
		h.Text = "PID"
		ListView1.Columns.Add(h)
		h = New System.Windows.Forms.ColumnHeader
		h.Text = "Effective"
		ListView1.Columns.Add(h)
		h = New System.Windows.Forms.ColumnHeader
		h.Text = "Expires"
		ListView1.Columns.Add(h)
		h = New System.Windows.Forms.ColumnHeader
		h.Text = "NAME"
		ListView1.Columns.Add(h)
		h = New System.Windows.Forms.ColumnHeader
		h.Text = "REMARKS"
		ListView1.Columns.Add(h)
		Dim item As System.Windows.Forms.ListViewItem
		For Each poly As PolygonSelection In m_Polygons
			item = ListView1.Items.Add(poly.m_nPolygonID.toString())
			item.SubItems.Add(poly.m_dtBirth.toString("g"))
			item.SubItems.Add(poly.m_dtDeath.toString("g"))
			item.SubItems.Add(poly.m_Polygon.Name)
			item.SubItems.Add(poly.m_szRemark)
			' Keeping the whole entry in the row's Tag lets the close handler return it directly.
			item.Tag = poly
		Next poly
		For Each h In ListView1.Columns
			' A width of -2 sizes each column to fit its header and contents.
			h.Width = -2
		Next
		ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
		ListView1.ListViewItemSorter = New ListViewPolygonItemTagSorter()
		ListView1.Sort()
	End Sub

	Private Sub FormPolygonSelection_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If (DialogResult.OK = DialogResult) Then
			' Any count other than one keeps the dialog open, and a non-OK close leaves
			' m_PolygonSelection as Nothing.
			If (ListView1.SelectedItems.Count = 1) Then
				Dim i As ListViewItem = ListView1.SelectedItems(0)
				m_PolygonSelection = CType(i.Tag, PolygonSelection)
			Else
				MsgBox("No Polygon Selected", MsgBoxStyle.Information)
				e.Cancel = True
				Return
			End If
		End If
	End Sub

End Class
