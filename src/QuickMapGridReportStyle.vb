' A dialog that collects the options for a grid report. The caller must set m_Data before showing
' it. Load fills the sort list and hides the remarks checkbox when m_Data.m_bPolygonRemarks is
' off. Closing copies the choices into the public fields only when the result is OK, so the caller
' should read them only after an OK result; on any other result they keep their previous values.
Option Explicit On 

Public Class QuickMapGridReportStyle
    ''' <summary>
    ''' Load and Closing both read m_bPolygonRemarks from this, so it must be assigned before the
    ''' form is shown.
    ''' </summary>
    Public m_Data As FormLoadDataParams = Nothing
    'return parameters
    Public m_bGridDates As Boolean
    Public m_bGridTimes As Boolean
    Public m_bIncludeExpiredGrids As Boolean
    Public m_bGridRemarks As Boolean
    Public m_nGridSort As GridSelection.GridSortOrder

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub QuickMapGridReportStyle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBoxSort.Items.Add("Sort By Grid Name")
        ComboBoxSort.Items.Add("Sort By Effective Date")
        ComboBoxSort.Items.Add("Sort By Expires Date")
        ' The remarks sort option exists only when polygon remarks are available, so the list then
        ' has four entries instead of three.
        If (m_Data.m_bPolygonRemarks) Then
            ComboBoxSort.Items.Add("Sort By Remarks")
        End If
        ComboBoxSort.SelectedIndex = 0

        ' The remarks checkbox is unchecked and hidden so it cannot be chosen when remarks are
        ' unavailable.
        If (m_Data.m_bPolygonRemarks = False) Then
            CheckBox_ShowGridRemarks.Checked = False
            CheckBox_ShowGridRemarks.Visible = False
            CheckBox_ShowGridRemarks.Enabled = False
        End If
    End Sub
    Private Sub QuickMapGridReportStyle_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' Each index maps to the order in which Load added the items, so the two places must
            ' change together. Index 3 can only be selected when the remarks option was added.
            Select Case (ComboBoxSort.SelectedIndex)

                Case 0
                    m_nGridSort = GridSelection.GridSortOrder.ByName
                Case 1
                    m_nGridSort = GridSelection.GridSortOrder.ByEffectiveDate
                Case 2
                    m_nGridSort = GridSelection.GridSortOrder.ByExpiresDate
                Case 3
                    m_nGridSort = GridSelection.GridSortOrder.ByRemarks
            End Select
            'get dates/times
            m_bGridDates = CheckBox_ShowGridDates.Checked
            ' Times depend on dates: if dates are unchecked, times come back False even when their
            ' box is still checked.
            If m_bGridDates Then
                m_bGridTimes = CheckBox_ShowGridTimes.Checked
            Else
                m_bGridTimes = False
            End If
            'get remarks
            m_bIncludeExpiredGrids = CheckBox_IncludeExpiredGrids.Checked
            ' This repeats the Load rule, so remarks stay False whenever remarks are unsupported.
            If (m_Data.m_bPolygonRemarks) Then
                m_bGridRemarks = CheckBox_ShowGridRemarks.Checked
            Else
                m_bGridRemarks = False
            End If
        End If
    End Sub

    Private Sub CheckBox_ShowGridDates_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_ShowGridDates.CheckedChanged
        ' This keeps the times box disabled while dates are off, which matches how Closing treats
        ' times.
        If (CheckBox_ShowGridDates.Checked = False) Then
            CheckBox_ShowGridTimes.Enabled = False
        Else
            CheckBox_ShowGridTimes.Enabled = True
        End If
    End Sub

End Class
