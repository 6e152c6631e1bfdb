Public Class FormWarningDuplicateGrids

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' Must be set before Load. Each key of m_CountyGridsDuplicates is cast straight to String, so
	''' keys must be strings.
	''' </summary>
	Public m_Data As FormLoadDataParams = Nothing

	Private Sub FormWarningDuplicateGrids_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Label_GridCount.Text = String.Format("{0} Duplicate Grids", m_Data.m_CountyGridsDuplicates.Count)
		Dim d As DictionaryEntry
		For Each d In m_Data.m_CountyGridsDuplicates
			ListBoxGrids.Items.Add(CType(d.Key, String))
		Next
		ListBoxGrids.Sorted = True
	End Sub

End Class
